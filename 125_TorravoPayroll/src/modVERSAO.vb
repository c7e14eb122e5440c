' Brings every company database listed in RolEmpresas up to the current schema version and
' release, and holds the checks that decide whether such an update is needed. AtualizaVersao scans
' the companies and collects the outdated ones. For each, it makes the company's numbered folder
' current, applies the intermediate versions listed in VERSOES_BANCO and hands the rest to
' clsAtualizacao, then reopens the original company and refreshes reports. TemEmpresaDesatualizada
' and TemEmpresaReleaseDesatualizada answer the same question without the full update, though the
' former may apply a release to a company on its own. Routines that switch the open company
' database save the current company first and reopen it at the end.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Module modVERSAO

    'Constantes para criptografia
    Private Const dsChaveCriptografia As String = "RELEASE"

    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    Private locWorkSpaceEmpresa As DAOWorkspace

    ''' <summary>
    ''' Runs the whole update. Progress has one step per outdated company plus one for the report
    ''' refresh, and each company gets sub-steps for its intermediate versions and release files.
    ''' Errors are written to versao.txt in the GPG directory and rethrown to the caller.
    ''' </summary>
    Public Sub AtualizaVersao(ByVal parProcessamento As clsJanelaProgresso, ByVal parMdiPrincipal As VB6Form)
        Dim locSeq As Short
        Dim locVersao As Double
        Dim locEmpresasAtualizar() As typQualquer
        Dim locFile As Short
        Dim locVersaoErro As String = ""
        ' Kept so the active company can be put back after the loop has changed directories and
        ' databases for other companies; it is restored after all companies are processed.
        Dim locCdEmpresaOriginal As Short = glbCdEmpresa
        Try
            Dim locRst As DAORecordset
            Dim locRst2 As DAORecordset

            ' The whole update fails up front if the current user's row cannot be read.
            glbSQL = "SELECT NmUsuario, DsSenha FROM USUARIO WHERE CdUsuario = " & Str6(glbCdUsuario)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenSnapShot, glbPlataforma, locRst) Then
                Throw New Exception(String.Format("Erro ao carregar informações do usuário '{0}'.", glbCdUsuario))
            End If
            Dim locSenha As String = locRst("DsSenha").Value
            Dim locNome As String = locRst("NmUsuario").Value
            locRst.Close()


            ' Ordered by cdEmpresa, so companies are both checked and updated in ascending code
            ' order.
            glbSQL = "Select * from RolEmpresas order by cdEmpresa"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenSnapShot, glbPlataforma, locRst2) Then
                Throw New Exception("Erro ao carregar informações das empresas.")
            End If

            ' Slot 0 stays empty and collected companies start at index 1, so UBound6 equals the
            ' number found and 0 means none found yet.
            ReDim locEmpresasAtualizar(0)
            Dim locClsAtualizacao As New clsAtualizacao

            ' Latest homologation sequence known to clsAtualizacao. A company at 5220100 whose
            ' stored sequence is lower still needs updating. The instance is only needed for this
            ' value.
            Dim locPrimeiroFormChecagem As Integer = locClsAtualizacao.UltimaSequenciaHomologacao
            locClsAtualizacao = Nothing
            ' When True, only the first company updated uses the homologation configuration. It is
            ' cleared after that company, or earlier when a company that is already current comes
            ' before the first outdated one.
            Dim locUsarConfigHomologacao As Boolean = True

            Dim locEmpresasVerificadas As Integer = 0

            Dim locPath As String
            While Not locRst2.EOF

                'Se tem path, vai pra ele
                locPath = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locRst2("CdEmpresa").Value, "0000", 0, 0)

                ' Each company lives in a folder named by its code padded to four digits under
                ' glbPathDatabase, with a backslash added when missing: code 7 gives ...\0007. The
                ' folder is created if absent and made current before its version data is read.
                If Not IO.Directory.Exists(locPath) Then
                    MkDir(locPath)
                End If

                ChDir(locPath)

                'Recupera versao do banco
                locVersao = LerVersaoEmpresa(locRst2("CdEmpresa").Value)
                Dim locEmpresaVersaoReleaseNro As String
                ' The release number is looked up by the company's translated database name, while
                ' the version and the homologation sequence are looked up by code.
                locEmpresaVersaoReleaseNro = LerEmpresaVersaoReleaseNro(modComum.TraduzBancoDadosINI(CShort(locRst2("CdEmpresa").Value), ""))

                Dim locEmpresaVersaoSequenciaHomologacao As Object
                locEmpresaVersaoSequenciaHomologacao = LerEmpresaVersaoSequenciaHomologacao(locRst2("CdEmpresa").Value)

                ' LerVersaoEmpresa gives -1 when the database is missing or unreadable and 0 when
                ' no version is stored. Such companies are neither updated nor counted as
                ' verified.
                If locVersao > 0 Then


                    ' Outdated means a version below 5220100, or exactly 5220100 with a release
                    ' below "015" or a homologation sequence below the latest. The release test
                    ' compares text, so it orders as numbers only for three-digit zero-padded
                    ' values: "014" sorts below "015".
                    If locVersao < 5220100 Or (locVersao = 5220100 And (locEmpresaVersaoReleaseNro < "015" OrElse locEmpresaVersaoSequenciaHomologacao < locPrimeiroFormChecagem)) Then

                        ' A nonzero verified count while nothing has been collected means an
                        ' earlier company was already current. Example: company 1 is current and
                        ' company 2 is outdated; on reaching company 2 the counter is 1 and
                        ' UBound6 is 0, so the flag turns off.
                        If locEmpresasVerificadas > 0 And UBound6(locEmpresasAtualizar, 1) = 0 Then
                            'Se já passou por 1 empresa sem atualizar e já achou alguem desatual, 
                            'desliga flag para buscar proxima release a primeira empresa desatualizada
                            locUsarConfigHomologacao = False
                        End If


                        ' campo1 to campo5 hold code, version, name, release and homologation
                        ' sequence, and the update loop below reads them back by these positions.
                        ReDim Preserve locEmpresasAtualizar(UBound6(locEmpresasAtualizar, 1) + 1)

                        locEmpresasAtualizar(UBound6(locEmpresasAtualizar, 1)).campo1 = locRst2("CdEmpresa").Value

                        locEmpresasAtualizar(UBound6(locEmpresasAtualizar, 1)).campo2 = locVersao
                        locEmpresasAtualizar(UBound6(locEmpresasAtualizar, 1)).campo3 = locRst2("NmEmpresa").Value

                        locEmpresasAtualizar(UBound6(locEmpresasAtualizar, 1)).campo4 = locEmpresaVersaoReleaseNro

                        locEmpresasAtualizar(UBound6(locEmpresasAtualizar, 1)).campo5 = locEmpresaVersaoSequenciaHomologacao

                    End If
                    ' Counts every company with a positive version, whether outdated or not, for
                    ' the flag test above.
                    locEmpresasVerificadas += 1
                End If

                locRst2.MoveNext()

            End While
            locRst2.Close()

            If Not glbUsuarioXXX Is Nothing Then
                glbUsuarioXXX.Close()
            End If

            'Cria arquivo de advertências
            locFile = FreeFile6(0)
            ' Opening for Output and closing at once leaves an empty Advertencia.txt, so its size
            ' at the end shows whether any step wrote warnings.
            FileOpen6(locFile, RetornaDiretorioGPG() & "\Advertencia.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            FileClose6(locFile)

            ' Maximum is the company count plus one, matching one IncrementProcess per company and
            ' one after AtualizaRelatorios.
            parProcessamento.Show(parMdiPrincipal, "Atualização de versão do sistema", "Atualizando a versão do sistema. Aguarde...", False, frmWaitProgressType.Normal, "", "", UBound6(locEmpresasAtualizar, 1) + 1, 0, frmWaitProgressImage.None, False)

            Dim locAtualizacao As clsAtualizacao

            ' Starts at 1 because index 0 never holds a company.
            For locSeq = 1 To UBound6(locEmpresasAtualizar, 1)
                'Atualiza versão
                locAtualizacao = New clsAtualizacao(locEmpresasAtualizar(locSeq).campo2, locEmpresasAtualizar(locSeq).campo4, locEmpresasAtualizar(locSeq).campo5)

                ' Shows, for the second of three companies with code 7, "Empresa 2 de 3: 0007-"
                ' followed by the company name.
                parProcessamento.SetProcessMessage(String.Format("Empresa {0} de {1}: {2}-{3}", locSeq, UBound6(locEmpresasAtualizar, 1), Format6(locEmpresasAtualizar(locSeq).campo1, "0000", 0, 0), locEmpresasAtualizar(locSeq).campo3))

                ' The working directory is set again because the scan above left it at the last
                ' company listed, not at this one.
                ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locEmpresasAtualizar(locSeq).campo1, "0000", 0, 0))

                glbErro = True

                Dim versoes As String
                Dim versaoArray As List(Of String)
                versaoArray = New List(Of String)
                ' Versions below 5190213 first run the intermediate updates from VERSOES_BANCO, an
                ' @-separated list. If the company's version appears in it, only the text after
                ' that entry and its separator is used: for a list A@B@C and a company at A,
                ' versoes becomes B@C. Otherwise the whole list runs. Versions at or above 5190213
                ' go straight to clsAtualizacao.
                If CInt(locEmpresasAtualizar(locSeq).campo2) < 5190213 Then
                    If InStr(VERSOES_BANCO, locEmpresasAtualizar(locSeq).campo2) > 0 Then
                        versoes = Mid(VERSOES_BANCO, InStr(VERSOES_BANCO, locEmpresasAtualizar(locSeq).campo2) + Len6(locEmpresasAtualizar(locSeq).campo2) + 1, Len6(VERSOES_BANCO))
                        versaoArray = versoes.Split("@"c).ToList()
                    Else
                        versaoArray = VERSOES_BANCO.Split("@"c).ToList()
                    End If
                    'CORTE TEMPORARIO
                    versaoArray.RemoveAt(versaoArray.Count - 1)

                    'Captura o maximo de
                    parProcessamento.SetSubProcessMax(versaoArray.Count + locAtualizacao.VersoesExecutar.Count)

                    ' locVersaoErro tracks the step in progress, so the message in the Catch block
                    ' can name the version that failed.
                    For Each lVersaoQuebrada As String In versaoArray
                        locVersaoErro = lVersaoQuebrada
                        parProcessamento.SetMessage(String.Format("Atualizando a versão do sistema. Aguarde...{0}Versão: {1}", vbCr, lVersaoQuebrada))
                        parProcessamento.SetSubProcessMessage(String.Format("Versão: {0}", lVersaoQuebrada))

                        'Assinala pra não destruir o log de ADVERENCIAS
                        locFile = FreeFile6(0)
                        ' versao.txt is emptied before each version step, and the Catch block
                        ' writes the failure message into the same file.
                        FileOpen6(locFile, RetornaDiretorioGPG() & "\versao.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                        FileClose6(locFile)

                        ' Only numeric entries are applied, though non-numeric ones still take
                        ' part in the progress count below.
                        If IsNumeric(lVersaoQuebrada) Then
                            AtualizaVersoes(parProcessamento, locEmpresasAtualizar(locSeq).campo1, lVersaoQuebrada)
                        End If
                        'Incrementa subprocesso apenas se a quantidade de versões for maior que zero
                        If locAtualizacao.VersoesExecutar.Count > 0 Then
                            parProcessamento.IncrementSubProcess()
                        ElseIf lVersaoQuebrada <> versaoArray(versaoArray.Count - 1) Then
                            'Caso não tenha nenhum arquivo de release a executar, no caso da versão de release ser ultima, o ultimo incremento é feito no processo de release
                            parProcessamento.IncrementSubProcess()
                        End If

                    Next lVersaoQuebrada

                Else
                    'Se não for versão aceita, Zero o totalizador
                    parProcessamento.SetSubProcessMax(locAtualizacao.VersoesExecutar.Count)
                End If
                ' Applies the release and homologation updates for this company, starting from the
                ' version, release and sequence given to the constructor.
                locAtualizacao.Atualizar(CShort(locEmpresasAtualizar(locSeq).campo1), parProcessamento, locVersaoErro, locUsarConfigHomologacao)
                ' Cleared after the first company, so later companies do not use the homologation
                ' configuration.
                locUsarConfigHomologacao = False
                parProcessamento.IncrementProcess()
            Next

            ' Cleared so that a failure in the steps below is not reported against the last
            ' version step.
            locVersaoErro = String.Empty

            'retorna empresa original
            glbCdEmpresa = locCdEmpresaOriginal

            ' Reopens the main and company databases for the restored company and rereads the
            ' reference date before the user check.
            Abre_Database()
            Abre_DataBaseEmpresaFisico()
            glbDtRef = LeDataReferencia()

            ' If the user is not available, the ODBC connection is closed and the exception goes
            ' through the Catch block, which logs it and rethrows.
            If Not supUsuarioDisponivel Then
                glbDataBaseODBC.Close()


                Throw New Exception("Usuário não disponível.")
            End If

            AtualizaRelatorios(parProcessamento)
            parProcessamento.IncrementProcess()

            ' Returns the working directory to the original company's folder.
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0))

            ' A non-empty warnings file means some step wrote warnings, so the file is shown to
            ' the user.
            If FileLen(RetornaDiretorioGPG() & "\Advertencia.txt") > 0 Then
                supSMsgBox("Processo de atualização concluído. Verifique as críticas.", 64)
                supVisualizacaoRelatorio(True, RetornaDiretorioGPG() & "\Advertencia.txt")
            Else
                supSMsgBox("Processo de atualização concluído com sucesso.", 64)
            End If

        Catch ex As Exception
            ' The logged message always names 5220100 as the target version and, when known, the
            ' intermediate version that was running. versao.txt is overwritten with it, followed
            ' by the exception text.
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Dim locMsgErro As String = "Ocorreu erro atualizando o sistema para a versão " & "5220100" & " - DATA: " & Now
            If Not String.IsNullOrEmpty(locVersaoErro) Then
                locMsgErro &= String.Format("{1}Versão da atualização que ocorreu o erro: {0}", locVersaoErro, vbCr)
            End If
            locMsgErro &= vbCr
            locFile = FreeFile6(0)
            FileOpen6(locFile, RetornaDiretorioGPG() & "\versao.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            FilePrintLine6(locFile, locMsgErro & ex.Message)
            FileClose6(locFile)
            FileClose6(locFileAdvertencia)

            Throw
        End Try

    End Sub

    Public Function CriaSegurancaVersao(ByVal pVersao) As Integer


        Call supBeginTrans()

        CriaSegurancaVersao = True

        Exit Function

        'Criação de tabela
        glbSQL = "CREATE TABLE SegurancaVersao ("
        glbSQL = glbSQL & "nrVersao FLOAT NULL )"

        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then GoTo CriaSegurancaVersao_Err

        'Garante apenas um registro na tabela
        glbSQL = "CREATE UNIQUE INDEX nrVersao ON SegurancaVersao (nrVersao)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then GoTo CriaSegurancaVersao_Err

        'Insere versão inicial
        glbSQL = "INSERT INTO SegurancaVersao (nrVersao) "
        glbSQL = glbSQL & "VALUES (" & pVersao & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then GoTo CriaSegurancaVersao_Err

        Call supCommitTrans()

        CriaSegurancaVersao = True

        Exit Function

CriaSegurancaVersao_Err:
        MsgBox6(supRetornaErroTraduzido(Err, True) & vbCr & vbCr & "Criação Tabela SegurançaVersao.", MsgBoxStyle.Critical, "Mensagem de erro")

        On Error Resume Next
        Call supRollback()

        CriaSegurancaVersao = False

        Exit Function

    End Function


    ''' <summary>
    ''' Returns True at the first company whose release number, read through its nmFisicoDB value,
    ''' sorts below "015", and also when the company list cannot be read. Companies are not filtered
    ''' by version here.
    ''' </summary>
    Public Function TemEmpresaReleaseDesatualizada() As Boolean
        Dim locRs As DAORecordset
        Dim locVersaoRelease As String

        If Not supCreateRecordset("Select * from RolEmpresas order by cdEmpresa", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenSnapShot, glbPlataforma, locRs) Then
            TemEmpresaReleaseDesatualizada = True
            Exit Function
        End If

        Do While Not locRs.EOF
            locVersaoRelease = LerEmpresaVersaoReleaseNro(locRs("nmFisicoDB").Value)

            If locVersaoRelease < "015" Then
                TemEmpresaReleaseDesatualizada = True
                Exit Function
            End If

            locRs.MoveNext()
        Loop

        locRs.Close()

        TemEmpresaReleaseDesatualizada = False

    End Function

    ''' <summary>
    ''' Returns the nrVersao stored in the company's VersaoBanco table, or 0 when that value is
    ''' null. Returns -1 when the database is not listed in master.dbo.sysdatabases or a query
    ''' reports failure. On Error Resume Next keeps errors from escaping, so callers treat anything
    ''' below 1 as having no usable version.
    ''' </summary>
    Public Function LerVersaoEmpresa(ByVal PEmpresa) As Double
        Dim locRs As DAORecordset
        Dim locNmBanco As String = ""
        Dim locSQL As String

        On Error Resume Next

        Err.Number = 0

        ' Lê nmFisicoDB
        locNmBanco = modComum.TraduzBancoDadosINI(PEmpresa, "")

        'Verifica a existencia da base da empresa
        locSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(locNmBanco), "'", "''") & "'"

        If Not supConsultaSQL(locSQL, 0, glbDataBaseODBC, glbSnapShot) Then
            LerVersaoEmpresa = -1
            Exit Function
        End If

        ' No matching row means the company database does not exist on the server.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            LerVersaoEmpresa = -1
            Exit Function
        End If

        glbSnapShot.Close()

        ' Lê nrVersao
        If Err.Number <> 0 Then
            LerVersaoEmpresa = -1
            Exit Function
        End If

        ' Closing brackets are doubled so the name stays one bracketed identifier in the
        ' three-part table name.
        locSQL = "Select * from [" & Replace(locNmBanco, "]", "]]") & "].dbo.VersaoBanco"

        If Not supConsultaSQL(locSQL, 0, glbDataBaseODBC, locRs) Then
            LerVersaoEmpresa = -1
            Exit Function
        End If

        If modRotinas.IsNull(locRs("nrVersao").Value) Then
            LerVersaoEmpresa = 0
            Exit Function
        Else
            LerVersaoEmpresa = locRs("nrVersao").Value
        End If

        locRs.Close()

    End Function

    ''' <summary>
    ''' Works on the currently open company database. It first adds nrVersaoAnterior and
    ''' inAtualizouVerbas when missing and fills their nulls. It then returns nrVersaoAnterior when
    ''' that is lower than nrVersao, otherwise nrVersao: previous 5210000 and current 5220100 give
    ''' 5210000. Returns -1 when VersaoBanco cannot be read, when nrVersao is null, or when
    ''' inAtualizouVerbas is false.
    ''' </summary>
    Public Function RetornaVersaoEmpresa() As Integer
        Dim LocArq As Integer
        Dim rst_Renamed As DAORecordset
        Dim locTabela As New DAOTableDef
        Dim locField2 As New DAOField

        On Error Resume Next

        ' Each ALTER is guarded by a column check, so repeated calls do not add a column twice;
        ' failed statements are ignored.
        If Not AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "nrVersaoAnterior", "", 0) Then
            glbSQL = "ALTER TABLE VersaoBanco ADD nrVersaoAnterior FLOAT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "inAtualizouVerbas", "", 0) Then
            glbSQL = "ALTER TABLE VersaoBanco ADD inAtualizouVerbas SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If

        ' Rows without a previous version take the current one, so the comparison below then
        ' returns nrVersao.
        If AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "nrVersaoAnterior", "", 0) Then
            glbSQL = "update VersaoBanco set nrVersaoAnterior = nrVersao where nrVersaoAnterior is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "inAtualizouVerbas", "", 0) Then
            glbSQL = "update VersaoBanco set inAtualizouVerbas = 0 where inAtualizouVerbas is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If

        glbSQL = "Select * from VersaoBanco"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapShot, glbPlataforma, rst_Renamed) Then
            RetornaVersaoEmpresa = -1
            Exit Function
        End If

        If modRotinas.IsNull(rst_Renamed("nrVersao").Value) Then
            RetornaVersaoEmpresa = -1
            Exit Function
        End If

        'Se estiver Atualizando ou se estiver Criando o banco
        If rst_Renamed("nrVersaoAnterior").Value < rst_Renamed("nrVersao").Value Then

            RetornaVersaoEmpresa = rst_Renamed("nrVersaoAnterior").Value

        Else
            RetornaVersaoEmpresa = rst_Renamed("nrVersao").Value
        End If

        ' A zero flag means the verbas step did not finish: the user is warned and the version
        ' found above is replaced by -1.
        If Not rst_Renamed("inAtualizouVerbas").Value Then
            Call supSMsgBox("O programa GpVerba.exe não terminou normalmente. Execute-o novamente.", 48)
            GoTo RetornaVersaoEmpresa_Err
        End If

        rst_Renamed.Close()

        Exit Function

RetornaVersaoEmpresa_Err:
        RetornaVersaoEmpresa = -1
    End Function

    Public Function AtualizouVerbas() As Boolean
        ' True when any VersaoBanco row has inAtualizouVerbas = -1, the value VB uses for True.
        AtualizouVerbas = supExisteSQL("Select inAtualizouVerbas From VersaoBanco Where inAtualizouVerbas = -1", 0, glbDatabaseEmpresaODBC)
    End Function

    Public Function GravouVerbasOK() As Boolean
        ' True when SEGURANCAVERBA has a row marked 'S' in inGravouOK.
        GravouVerbasOK = supExisteSQL("Select inGravouOK From SEGURANCAVERBA Where inGravouOK = 'S'", 0, glbDatabaseEmpresaODBC)
    End Function

    ''' <summary>
    ''' Returns True at the first company that needs the full update, or whose release is below
    ''' "015" and has a matching release file. A company whose only gap is the release, with no such
    ''' file, gets the release applied in place and the scan continues, so this check can change
    ''' databases.
    ''' </summary>
    Public Function TemEmpresaDesatualizada() As Boolean
        Dim rst As DAORecordset
        Dim sql As String
        Dim locEmpresaVersaoReleaseNro As String
        Dim verbCTX As New clsAtualizacao

        sql = "Select CdEmpresa, nmFisicoDB from RolEmpresas order by cdEmpresa"

        Try
            Dim locPrimeiroFormChecagem As Integer = verbCTX.UltimaSequenciaHomologacao
            If Not supConsultaSQL(sql, 128,
                               glbDataBaseODBC, rst) Then
                Throw New DataException(glbMensagemErroODBC)
            End If

            Do While Not rst.EOF
                Dim locVersaoEmpresa As Double = LerVersaoEmpresa(rst("CdEmpresa").Value)
                locEmpresaVersaoReleaseNro = LerEmpresaVersaoReleaseNro(modComum.TraduzBancoDadosINI(CShort(rst("CdEmpresa").Value), ""))
                ' The homologation sequence is not read here and stays 0, so a company at 5220100
                ' counts as outdated whenever UltimaSequenciaHomologacao is above zero.
                Dim locEmpresaVersaoSequenciaHomologacao As Integer = 0

                If locVersaoEmpresa > 0 Then

                    If locVersaoEmpresa < 5220100 Or
                        (locVersaoEmpresa = 5220100 And locEmpresaVersaoSequenciaHomologacao < locPrimeiroFormChecagem) Then 'OSÍRIS 032: LIBERAÇÃO DE VERBA #03
                        Return True
                    ElseIf (locVersaoEmpresa = 5220100 And locEmpresaVersaoReleaseNro < "015") Then 'OSÍRIS 032: LIBERAÇÃO DE VERBA #03
                        'Atualizar Versao 5220100 release 15. Nessa checagem, a empresa terá sua versão de banco atualizada pela versão atual, evitando que a 
                        'Engine seja instanciada para todas que tiveram seu retrabalho do date em PROD2 executado
                        If ExisteArquivoRelease(locVersaoEmpresa, locEmpresaVersaoReleaseNro) Then
                            Return True
                        Else
                            AtualizarEmpresaComReleaseAtual(rst("CdEmpresa").Value, rst("nmFisicoDB").Value)
                        End If
                    End If
                End If
                rst.MoveNext()
            Loop

        Finally
            ' Closes the company list on every path, including the early True returns.
            rst.Close()
        End Try


        Return False
    End Function


    ''' <summary>
    ''' Applies release "015" to every company with a positive version. It stops with an exception
    ''' at the first company not at 5220100, and companies earlier in code order have already been
    ''' updated by then.
    ''' </summary>
    Public Sub AtualizaEmpresasComReleaseAtual()
        Dim rst As DAORecordset
        Dim sql As String
        Dim locEmpresaVersaoReleaseNro As String


        sql = "Select CdEmpresa, nmFisicoDB from RolEmpresas order by cdEmpresa"

        Try
            If Not supConsultaSQL(sql, 128,
                               glbDataBaseODBC, rst) Then
                Throw New DataException(glbMensagemErroODBC)
            End If

            Do While Not rst.EOF
                Dim locVersaoEmpresa As Double = LerVersaoEmpresa(rst("CdEmpresa").Value)
                locEmpresaVersaoReleaseNro = LerEmpresaVersaoReleaseNro(modComum.TraduzBancoDadosINI(CShort(rst("CdEmpresa").Value), ""))

                If locVersaoEmpresa > 0 Then
                    If locVersaoEmpresa <> 5220100 Then
                        ' The version in the message is the first seven characters, "5220100",
                        ' shaped by the mask into "522.01.00".
                        Throw New Exception("A versão da Base de Dados é diferente da versão do sistema (" & Format6("5220100015".Substring(0, 7), "###\.##\.##", 0, 0) & ", não é possível atualizar a Release.")
                    End If
                    AtualizarEmpresaComReleaseAtual(rst("CdEmpresa").Value, rst("nmFisicoDB").Value)
                End If
                rst.MoveNext()
            Loop

        Finally
            rst.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the target company through AbreDatabaseEmpresaSimplificado and applies release "015"
    ''' through modVersionamento when the stored release is lower. Finally reopens the company that
    ''' was open before, even when opening the target fails and the method returns early.
    ''' </summary>
    Private Sub AtualizarEmpresaComReleaseAtual(ByVal cdEmpresa As Short, ByVal nmFisicoDB As String)
        Dim clsAtt As New clsAtualizacao
        Dim locCdEmpresaOriginal As Short

        Try
            locCdEmpresaOriginal = glbCdEmpresa
            If Not AbreDatabaseEmpresaSimplificado(cdEmpresa) Then Return
            If LerEmpresaVersaoReleaseNro(nmFisicoDB) < "015" Then
                Dim locTotalVersoes As Integer = 0
                'OSÍRIS 032: LIBERAÇÃO DE VERBA #03
                '          - Registra erro de versão de release no arquivo de logs (subrotina "AtualizaVersaoRelease").
                '          - Atualiza "VersaoBanco" e "SeguraVerba", forçando as versões novas.
                '          - Interrompe processamento com erro quando coluna "inAtualizouVerbas" sai de "TRUE"
                modVersionamento.AtualizaVersaoRelease(True, cdEmpresa, 5220100, "015", locTotalVersoes)


            End If
        Finally
            AbreDatabaseEmpresaSimplificado(locCdEmpresaOriginal)
        End Try
    End Sub

    ''' <summary>
    ''' Joins version and release into one key: version 5220100 and release "014" give "5220100014",
    ''' checked against the target "5220100015".
    ''' </summary>
    Private Function ExisteArquivoRelease(ByVal versaoDb As String, ByVal releaseDb As String) As Boolean
        Dim clsAtt As New clsAtualizacao
        Return clsAtt.ExisteArquivoAtualizacao(versaoDb & releaseDb, 5220100 & "015")
    End Function

    ''' <summary>
    ''' Writes the bytes of resource ParCodResource to a .MRT file in the temp directory, named
    ''' after ParArquivoExtraido, or CCMODELOPADRAO when that is blank. On success
    ''' ParArquivoExtraido is replaced by the full path and True is returned; on any failure it is
    ''' emptied and False is returned.
    ''' </summary>
    Public Function ExtrairArquivoRes(ByRef ParArquivoExtraido As String, ByVal ParCodResource As String) As Boolean

        On Error GoTo Trata_Erro

        Dim locArquivoTempCRM As String = ""
        Dim locFile As Short
        Dim locDiretorioTemp As String

        Dim locDadosArquivo() As Byte

        locDiretorioTemp = DiretorioTemp()

        ExtrairArquivoRes = False

        locFile = FreeFile6(0)

        If Trim(ParArquivoExtraido) <> "" Then
            locArquivoTempCRM = locDiretorioTemp & ParArquivoExtraido & ".MRT" '** ALTERADO BASE LEGAL **
        Else
            locArquivoTempCRM = locDiretorioTemp & "CCMODELOPADRAO.MRT"
        End If

        locDadosArquivo = CarregaResource(ParCodResource)

        'Apaga arquivo temporario, caso exista
        On Error Resume Next

        Kill(locArquivoTempCRM)

        ' Error 53 (file not found) is accepted along with success. Any other error from the
        ' delete skips the write and falls through to the failure path below.
        If Err.Number = 53 Or Err.Number = 0 Then
            On Error GoTo Trata_Erro

            ' Deleting first means the binary write starts on a new file, so a shorter resource
            ' leaves no old bytes at the end.
            FileOpen6(locFile, locArquivoTempCRM, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
            FilePut6(locFile, locDadosArquivo, -1, False, False)
            FileClose6(locFile)

            ParArquivoExtraido = locArquivoTempCRM

            Return True
        End If

Trata_Erro:

        ParArquivoExtraido = ""

        ExtrairArquivoRes = False

    End Function

    ''' <summary>
    ''' Ensures COMPROVANTERENDIMENTOS_MODELOS holds a CRMODELOPADRAO row for parAnoModelo and does
    ''' nothing when one exists. A new row is inserted and read back. Resource parModelo is
    ''' extracted to a temp file named after the model, its bytes are stored in
    ''' MD_MODELO_COMPROVANTERENDIMENTOS, and the file is deleted. Any error rolls back.
    ''' </summary>
    Public Sub ModelosComprovanteRendimentosPadrao(ByVal parModelo As String, ByVal parAnoModelo As Short)

        Dim rstDadosModelo As DAORecordset
        Dim locNomeArquivo As String = ""
        Dim locDiretorioTemp As String
        Dim locSeqModeloCR As Integer

        On Error GoTo Trata_Erro

        'Verifica se existe algum modelo cadastrado
        glbSQL = "SELECT TOP 1 ID " & _
                    "FROM COMPROVANTERENDIMENTOS_MODELOS " & _
                    "ORDER BY ID DESC "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaset, glbPlataforma, rstDadosModelo) Then
            Exit Sub
        End If

        If Not rstDadosModelo.EOF Then
            'Foi cadastrado o primeiro modelo de CR
            locSeqModeloCR = rstDadosModelo("ID").Value
        End If

        rstDadosModelo.Close()

        'Cadastra modelo de CR

        glbSQL = "SELECT TOP 1 DS_MODELO_COMPROVANTERENDIMENTOS FROM COMPROVANTERENDIMENTOS_MODELOS "
        glbSQL &= " Where NR_ANO_COMPROVANTERENDIMENTOS = " & CInt(parAnoModelo) & " And DS_MODELO_COMPROVANTERENDIMENTOS = 'CRMODELOPADRAO'"

        If Not supExisteSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then

            glbSQL = "INSERT INTO COMPROVANTERENDIMENTOS_MODELOS " & _
                                 "(NR_ANO_COMPROVANTERENDIMENTOS, DS_MODELO_COMPROVANTERENDIMENTOS)" & _
                                 " VALUES (" & CInt(parAnoModelo) & ", 'CRMODELOPADRAO')"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Exit Sub
            End If

            locDiretorioTemp = modComum.DiretorioTemp()

            'Pega os dados do modelo do comprovante
            glbSQL = "SELECT DS_MODELO_COMPROVANTERENDIMENTOS, MD_MODELO_COMPROVANTERENDIMENTOS FROM COMPROVANTERENDIMENTOS_MODELOS " & _
                     "WHERE (ID = (SELECT MAX(PCR2.ID) FROM COMPROVANTERENDIMENTOS_MODELOS PCR2)) " & _
                     "AND NR_ANO_COMPROVANTERENDIMENTOS = " & CInt(parAnoModelo)

            ' Reads the row with the highest ID, expecting it to be the one just inserted. If that
            ' row is not for parAnoModelo, nothing comes back and no model data is stored.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaset, glbPlataforma, rstDadosModelo) Then
                Exit Sub
            End If

            If Not rstDadosModelo.EOF Then
                locNomeArquivo = rstDadosModelo("DS_MODELO_COMPROVANTERENDIMENTOS").Value
                Dim parNomeRes As String = parModelo
                'Não existe arquivo do modelo no diretório gpg
                If ExtrairArquivoRes(locNomeArquivo, parNomeRes) Then

                    ' Stops when the extracted file cannot be found, leaving the new row without
                    ' model data.
                    If Dir6(locNomeArquivo, FileAttribute.Normal) = "" Then Exit Sub

                    ' Edit and Update wrap the blob write, so it is saved into the current row of
                    ' the dynaset.
                    rstDadosModelo.Edit()

                    Call supGravaArquivoBanco(locNomeArquivo, rstDadosModelo("MD_MODELO_COMPROVANTERENDIMENTOS"))

                    rstDadosModelo.Update(1, False)

                    'Apaga arquivo temporario
                    On Error Resume Next

                    ' Errors while deleting the temp file are ignored, since the model is already
                    ' saved in the row.
                    Kill(locNomeArquivo)
                End If
            End If
            rstDadosModelo.Close()
        End If

        Exit Sub

Trata_Erro:

        Call supRollback()

    End Sub

    ''' <summary>
    ''' Replaces the default pay-slip model, code 0, on each run. The old row is deleted, a new
    ''' CCMODELOPADRAO row is inserted, and the Modelo_ContraCheque resource is stored in
    ''' MD_MODELO_CONTRACHEQUE in the same way as the income-statement routine. Nothing happens
    ''' unless the table passes the audit check.
    ''' </summary>
    Public Sub subImporta_ModeloContraCheque_Padrao_PortalServidor()

        Dim lrsDadosModelo As DAORecordset
        Dim locDiretorioTemp As String
        Dim locNomeArquivo As String = ""

        On Error GoTo Trata_Erro

        If AuditaBaseDados_AuditaDB("GP", "PORTAL_CONTRACHEQUE_MODELOS", " ", " ", 0) Then

            'Apaga Modelo de CC Padrão para adicionar o atual
            glbSQL = "DELETE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = 0"

            ' Deleting before inserting leaves a single code 0 row across repeated runs.
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then GoTo Trata_Erro

            'Cadastra modelo de contra-cheque
            glbSQL = "INSERT INTO PORTAL_CONTRACHEQUE_MODELOS " & _
                     "(CD_MODELO_CONTRACHEQUE, DS_MODELO_CONTRACHEQUE)" & _
                     " VALUES (0, 'CCMODELOPADRAO')"

            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then GoTo Trata_Erro

            locDiretorioTemp = modComum.DiretorioTemp()

            'Pega os dados do modelo do contra-cheque
            glbSQL = "SELECT DS_MODELO_CONTRACHEQUE, MD_MODELO_CONTRACHEQUE FROM PORTAL_CONTRACHEQUE_MODELOS " & _
                     "WHERE CD_MODELO_CONTRACHEQUE = " & CInt(0)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaset, glbPlataforma, lrsDadosModelo) Then
                Exit Sub
            End If

            If Not lrsDadosModelo.EOF Then
                locNomeArquivo = lrsDadosModelo("DS_MODELO_CONTRACHEQUE").Value
                Dim locNomeRes As String = "Modelo_ContraCheque"
                'Não existe arquivo do modelo no diretório gpg
                If ExtrairArquivoRes(locNomeArquivo, locNomeRes) Then

                    If Dir6(locNomeArquivo, FileAttribute.Normal) = "" Then Exit Sub

                    lrsDadosModelo.Edit()

                    Call supGravaArquivoBanco(locNomeArquivo, lrsDadosModelo("MD_MODELO_CONTRACHEQUE"))

                    lrsDadosModelo.Update(1, False)

                    'Apaga arquivo temporario
                    On Error Resume Next

                    Kill(locNomeArquivo)
                End If
            End If

            lrsDadosModelo.Close()

        End If

        lrsDadosModelo = Nothing
        Exit Sub
Trata_Erro:
        'Deixa atualizar mesmo sem o Portal do Servidor instalado
        Call supRollback()

    End Sub

    ''' <summary>
    ''' Runs CriaCamposVersaoBanco on each company in code order, pointing glbCdEmpresa at the
    ''' company just opened; companies that fail to open are skipped. Finally reopens and restores
    ''' the original company even if a step throws.
    ''' </summary>
    Public Sub CriarCamposVersaoBancoTodasEmpresas()
        Dim locRs As DAORecordset
        Dim locCdEmpresaOriginal As Short
        Try
            locCdEmpresaOriginal = glbCdEmpresa
            funCreateRecordsetEx("Select cdEmpresa from RolEmpresas order by cdEmpresa", 128, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenSnapShot, glbPlataforma, locRs)
            While Not locRs.EOF
                If modVersionamento.AbreDatabaseEmpresaSimplificado(CShort(locRs("CdEmpresa").Value)) Then
                    glbCdEmpresa = CShort(locRs("CdEmpresa").Value)
                    CriaCamposVersaoBanco()
                    locRs.MoveNext()
                Else
                    locRs.MoveNext()
                    Continue While
                End If
            End While
        Finally
            modVersionamento.AbreDatabaseEmpresaSimplificado(locCdEmpresaOriginal)
            glbCdEmpresa = locCdEmpresaOriginal
        End Try
    End Sub

    ''' <summary>
    ''' Adds missing version-control and homologation columns to VersaoBanco and Paralelo_GPV in the
    ''' open company database. Each ALTER runs only when the column check reports the column absent,
    ''' so the routine can run repeatedly; failed statements are ignored.
    ''' </summary>
    Public Sub CriaCamposVersaoBanco()
        If Not AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "nrVersaoAnterior", "", 0) Then
            ' Added here as NOT NULL with default 0, so existing rows receive 0, and the null
            ' backfill below leaves them as they are.
            glbSQL = "ALTER TABLE VersaoBanco ADD nrVersaoAnterior FLOAT NOT NULL DEFAULT 0"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma)
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "inAtualizouVerbas", "", 0) Then
            glbSQL = "ALTER TABLE VersaoBanco ADD inAtualizouVerbas SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "nrVersaoAnterior", "", 0) Then
            glbSQL = "update VersaoBanco set nrVersaoAnterior = nrVersao where nrVersaoAnterior is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "inAtualizouVerbas", "", 0) Then
            glbSQL = "update VersaoBanco set inAtualizouVerbas = 0 where inAtualizouVerbas is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If


        ' The homologation columns are added nullable and with no default, in both VersaoBanco and
        ' Paralelo_GPV.
        If Not AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "nmProjetoHomologacao", "", 0) Then
            glbSQL = "ALTER TABLE VersaoBanco ADD nmProjetoHomologacao VARCHAR(100)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "VersaoBanco", "nrSequenciaHomologacao", "", 0) Then
            glbSQL = "ALTER TABLE VersaoBanco ADD nrSequenciaHomologacao INT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "Paralelo_GPV", "nmProjetoHomologacao", "", 0) Then
            glbSQL = "ALTER TABLE Paralelo_GPV ADD nmProjetoHomologacao VARCHAR(100)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If
        If Not AuditaBaseDados_AuditaDB("GP", "Paralelo_GPV", "nrSequenciaHomologacao", "", 0) Then
            glbSQL = "ALTER TABLE Paralelo_GPV ADD nrSequenciaHomologacao INT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                ' Não executada.
            End If
        End If

    End Sub

End Module
