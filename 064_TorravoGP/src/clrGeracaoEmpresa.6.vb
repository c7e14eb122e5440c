' Manages company records and their storage for a company-generation form. On load it checks the
' Parametros table, then builds a read-only grid of companies and fills it from lofEmpresas.
' Selecting a row calls PosicionaEmpresaSelecionada. GravaEmpresa repoints the shared
' glbDatabaseEmpresaODBC handle at the destination company's database, writes its Empresa row,
' closes the handle and calls DefineGlbDataBaseEmpresa to reopen the current company's database.
' The other routines delete a company's folder and SQL database, export a stored photo to a file,
' and write a security log entry. glfProcessando is shared state that blocks closing the form
' while the grid is being refilled.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoEmpresa
    Inherits SULibrary.SUControlador

    Private Sub DefineGlbDataBaseEmpresa()
        'voltando para empresa original

        Try
            Dim banco As String
            ' The database name comes from glbCdEmpresa, so this always reopens the current
            ' company's database, whatever database was open before.
            banco = modComum.TraduzBancoDadosINI(modComum.glbCdEmpresa, "")

            ' A new ODBC workspace replaces glbWorkSpaceEmpresa before the global connection is
            ' reopened.
            glbWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
            If supAbreBancoDadosODBC(modComum.RetornaConnStringParaBancoDados(banco), "ODBC", glbDatabaseEmpresaODBC) = False Then
                Exit Sub
            End If


            ' A QueryTimeout of 0 means DAO never times out, so long statements such as a database
            ' drop are not cut off.
            glbDatabaseEmpresaODBC.QueryTimeout = 0

            ' supCreateRecordset returns True on failure, so this exits when the language cannot
            ' be set. US English makes the session use month/day order, which matches the
            ' mm/dd/yyyy dates built elsewhere in this class.
            If supCreateRecordset("SET LANGUAGE us_english", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorAltValidar, glbPlataforma) Then
                Exit Sub
            End If

            ' Sets the working directory to the company folder, the database path plus the code
            ' padded to four digits. For example, "C:\Dados" with company 7 gives "C:\Dados\0007".
            ' The trailing backslash is added only when it is missing.
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            ' Any failure here ends the whole application, because without this handle the later
            ' queries on glbDatabaseEmpresaODBC would have no open connection.
            supSMsgBox(Err.Number & " - " & ErrorToString() & ".", 16)
            VB6Methods.ApplicationExit6()
            End
        End Try
    End Sub

    ''' <summary>
    ''' locOrigem must end with a backslash, because entry names are appended to it directly. Only
    ''' one level of subfolders is emptied and removed. A folder that holds further folders fails
    ''' RmDir, and On Error Resume Next hides that failure.
    ''' </summary>
    Private Sub DeletaArquivos(ByVal locOrigem, ByVal PEmpresa)

        On Error Resume Next
        ' The vbDirectory attribute makes Dir return folders as well as files. The loop then keeps
        ' only the folders, by testing the attribute bit.
        DirName = VB6Methods.Dir6(locOrigem, vbDirectory)

        Do While DirName <> "" ' Inicia o lao de verificao.
            ' Ignora o diretrio atual e o diretrio pai.
            If DirName <> "." And DirName <> ".." Then
                ' Utiliza bit a bit para comparar se o resultado  um diretrio.
                If (GetAttr(locOrigem + DirName) And vbDirectory) = vbDirectory Then
                    LocCaminho = locOrigem & DirName & "\*.*"
                    Kill(LocCaminho)
                    LocCaminho = locOrigem & DirName
                    RmDir(LocCaminho)
                End If
            End If
            DirName = VB6Methods.Dir6()
        Loop
        ' After the subfolders are handled, the files directly inside locOrigem are deleted.
        LocCaminho = locOrigem & "*.*"
        Kill(LocCaminho)
        ' Removes the company folder, built the same way as in DefineGlbDataBaseEmpresa, with
        ' PEmpresa padded to four digits.
        LocCaminho = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0)
        RmDir(LocCaminho)
        ' VB errors 75 (path/file access) and 76 (path not found) are cleared, so a folder that is
        ' already gone or still in use does not leave an error behind.
        If Err.Number = 75 Or Err.Number = 76 Then Err.Number = 0
    End Sub

    ''' <summary>
    ''' Ends any connections that this machine's host holds open on the company database, then drops
    ''' the database if it exists. Exceptions show a message and return 0.
    ''' </summary>
    Private Function DeletaBancoSQL(ByVal PEmpresa) As Short
        Dim snpInternoODBC As VBLibrary.DAORecordset
        Dim locBanco As String = ""


        Try
            locBanco = modComum.TraduzBancoDadosINI(PEmpresa, "")
            ' Joins sysprocesses with sysdatabases to list the sessions that use the target
            ' database. The subquery on @@spid limits the list to sessions from this session's
            ' hostname. Single quotes in the name are doubled.
            If supConsultaSQL("SELECT spid, hostname, master.dbo.sysdatabases.name FROM master.dbo.sysprocesses, master.dbo.sysdatabases " &
                              "WHERE hostname <> ''" &
                              " " &
                              "and master.dbo.sysdatabases.dbid = master.dbo.sysprocesses.dbid " & " and master.dbo.sysdatabases.name = '" & Replace(locBanco, "'", "''") & "'" &
                              " and hostname = (SELECT hostname FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid))", 128, glbDataBaseODBC, snpInternoODBC) Then
                While snpInternoODBC.EOF = False
                    ' Each matching spid is ended with the T-SQL KILL command through the main
                    ' connection glbDataBaseODBC.
                    supExecutaSQL("Kill " & snpInternoODBC("spid").Value, 128, glbDataBaseODBC)
                    snpInternoODBC.MoveNext()
                End While
                snpInternoODBC.Close()
            End If

            DeletaBancoSQL = True

            ' Checks whether the database exists, comparing names in upper case. The result is
            ' read through glbSnapShot on the next line.
            If supCreateRecordset("Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(locBanco, "'", "''")) & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpCursorLeitura, glbPlataforma) Then
            End If

            ' The drop is attempted only when a matching row exists. Either way the snapshot is
            ' closed before any further statement.
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                If supCreateRecordset("drop database " & locBanco, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorAltValidar, glbPlataforma) Then
                Else
                    DeletaBancoSQL = 0
                End If
            Else
                glbSnapShot.Close()
            End If
        Catch e As Exception
            supSMsgBox(Err.Number & " - " & ErrorToString() & ".", 16)
            DeletaBancoSQL = 0
        End Try
    End Function

    Public Sub Form_Load()
        Try
            ' While the form loads, the hourglass pointer stays on. The normal pointer is restored
            ' only at the end, or by the error handler.
            Call ajustaPropriedadesPadrao(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glfProcessando = False

            ' supCreateRecordset returns True when it fails. In that case the form shows a warning
            ' and sends Ctrl+F4 to close its own window.
            If supCreateRecordset("Select * from Parametros", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpCursorLeitura, glbPlataforma, snpParametros) Then
                snpParametros.Close()
                supSMsgBox("Não foi possível ler a tabela de parâmetros.", 48)
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            snpParametros.Close()

            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            Call Limpa_Form()

            Call InicializaGrade()
            Call AtualizaGrid()

            subHabilitaControles(True)

            ' empresaDAO is bound to the company connection that is open at load time.
            empresaDAO = New Global.GP.DAO.EmpresaDAO(glbDatabaseEmpresaODBC)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub InicializaGrade()
        ' Both columns are read-only, and rows cannot be inserted or deleted, so the grid only
        ' serves to select a company.
        glfGrid = New SULibrary.clsGridData
        glfGrid.Grid = grdSelecionaEmpresa

        glfGrid.PermiteExcluirRegistros = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.PermiteInserirRegistros = False

        glfGrid.Editavel = False
        grdSelecionaEmpresa.Editable = False

        If supAmbienteDesktop() Then
            CObj(grdSelecionaEmpresa).ExitMode = SUControls.SUGridSelectionExitMode.suRoll
            CObj(grdSelecionaEmpresa).ExtendLastColumn = True
        End If

        glfGrid.AdicionaColuna("CdEmpresa", SULibrary.enuGridColumnType.intColumnType, "Código")
        With glfGrid.ColunaPorNome("CdEmpresa")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            ' A length of 4 matches the four-digit company codes used for folder names with the
            ' "0000" format.
            .Tamanho = 4
            .Largura = 8
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suCenterAlignment
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suCenterAlignment
        End With

        glfGrid.AdicionaColuna("NaEmpresa", SULibrary.enuGridColumnType.strColumnType, "Nome abreviado")
        With glfGrid.ColunaPorNome("NaEmpresa")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 50
            .Largura = 20
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suLeftAlignment
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suLeftAlignment
        End With

        glfGrid.MontaGrid()
    End Sub

    Private Sub AtualizaGrid()
        ' The flag is set while the grid is refilled, so Form_Unload refuses to close the form
        ' partway through.
        glfProcessando = True

        glfGrid.Dados.DeleteAll()

        ' If loading fails, the error is shown but the grid is still filled from whatever
        ' lofEmpresas.Dados holds.
        If lofEmpresas.Obtem(0, True) = False Then
            supSMsgBox(lofEmpresas.ObtemErro(), 48)
        End If

        glfGrid.Dados.LoadFromContainer(lofEmpresas.Dados, "", False)
        ' Moves to the last loaded row, which also sets the initial selection.
        glfGrid.Dados.MoveLast()
        glfGrid.Atualiza()

        grdSelecionaEmpresa.Enabled = True

        glfProcessando = False
    End Sub


    Public Sub Form_Unload(ByRef Cancel As Short)
        If glfProcessando Then
            ' Setting Cancel keeps the form open while glfProcessando is True.
            Cancel = True
            Exit Sub
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub


    'Exportando foto
    Private Sub FotoParaBitmap(ByVal PcdPessoa As Object, ByVal PnmArquivo As String)


        Dim locArquivo As String = ""
        Dim ArquivoFoto As Short
        Dim locTamanhoFoto As Integer

        ' With no file name given, the photo goes to "foto.bin" in the current directory, which
        ' DefineGlbDataBaseEmpresa or GravaEmpresa may have changed. The file is opened before the
        ' query, so a missing photo still leaves an empty file.
        If PnmArquivo = "" Then
            locArquivo = "foto.bin"
        Else
            locArquivo = PnmArquivo
        End If
        ArquivoFoto = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(ArquivoFoto, locArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

        Dim snpAux As DAORecordset
        Dim locBuffer As Byte()
        Dim locContador_deon As Double = Nothing
        If supCreateRecordset("Select * from Foto where cdPessoa = " & PcdPessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorLeitura, glbPlataforma, snpAux) Then
            VB6FileMethods.FileClose6(ArquivoFoto)
            Exit Sub
        End If

        If Not snpAux.EOF Then
            Dim locQtdeBlocos As Integer
            Dim locTamBuffer As Short
            Dim locBlocosLidos As Short
            Dim locBlocosRestantes As Short

            locTamanhoFoto = snpAux("Foto").FieldSize
            locContador_deon += locTamanhoFoto
            ' The blob is read in chunks of 2000 bytes. For example, 4500 bytes gives 2 full
            ' chunks plus 500, and the loop from 0 to 2 reads offsets 0, 2000 and 4000. An exact
            ' multiple such as 4000 bytes ends with a zero-length read.
            locQtdeBlocos = locTamanhoFoto \ 2000
            locBlocosRestantes = locTamanhoFoto Mod 2000
            locTamBuffer = 2000

            For locBlocosLidos = 0 To locQtdeBlocos
                If locBlocosLidos = locQtdeBlocos Then locTamBuffer = locBlocosRestantes
                locBuffer = snpAux("Foto").GetChunk(locBlocosLidos * 2000.0, locTamBuffer)
                VB6FileMethods.FilePut6(ArquivoFoto, locBuffer, -1, Nothing)
            Next

            snpAux.Close()
        End If
        VB6FileMethods.FileClose6(ArquivoFoto)
    End Sub

    ''' <summary>
    ''' Runs under On Error Resume Next, so a failed statement does not stop the method. Only a
    ''' failure to open the database or read Empresa makes it exit early, and in that case the
    ''' original connection is not restored.
    ''' </summary>
    Private Sub GravaEmpresa(ByVal codigoFilial As Integer)
        On Error Resume Next
        Err.Number = 0

        Dim locCampos As String
        Dim snpEmpresa As VBLibrary.DAORecordset
        Dim locBanco As String

        ' Every path below uses the destination code typed in mskCdEmpresaDestino, for the
        ' database, for the folder and for the CdEmpresa column.
        locBanco = modComum.TraduzBancoDadosINI(mskCdEmpresaDestino.Text, "")

        glbWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
        If supAbreBancoDadosODBC(modComum.RetornaConnStringParaBancoDados(locBanco), "ODBC", glbDatabaseEmpresaODBC) = False Then
            Exit Sub
        End If


        glbDatabaseEmpresaODBC.QueryTimeout = 0

        ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(mskCdEmpresaDestino.Text, "0000", 0, 0))

        locCampos = "Select * from Empresa"

        ' Reads Empresa only to decide between updating the existing row and inserting a new one.
        If supCreateRecordset(locCampos, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorLeitura, glbPlataforma, snpEmpresa) Then
            Exit Sub
        End If

        If Not snpEmpresa.EOF Then
            ' The UPDATE has no WHERE clause, so it changes every row in Empresa. Text values go
            ' through supDuplicaAspas and are wrapped in double quotes, and dates are wrapped in #
            ' signs.
            locCampos = "UPDATE Empresa SET "
            locCampos = locCampos & "nmEmpresa = """ & supDuplicaAspas(txtNmEmpresaDestino.Text) & """"
            ' The short name is cut to its first 27 characters, here and in the INSERT.
            locCampos = locCampos & ", NaEmpresa = """ & supDuplicaAspas(Mid$(txtNaEmpresaDestino.Text, 1, 27)) & """"
            locCampos = locCampos & ", CdEmpresa = " & mskCdEmpresaDestino.Text
            ' The month/year typed in mskDtFolha becomes the first day of that month, because
            ' "01/" is prefixed before it is formatted as mm/dd/yyyy.
            locCampos = locCampos & ", DtFolha = #" & VB6Methods.Format6("01/" & mskDtFolha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            locCampos = locCampos & ", CdFilial = " & codigoFilial

            ' When tables are not included, the update also resets the registration, FGTS and
            ' calculation fields to the same defaults that the INSERT uses.
            If Not chkIncluiTabelas.Value Then
                locCampos = locCampos & ", CdAtividadeSecundaria = " & 0
                locCampos = locCampos & ", TpEmpresa = """ & supDuplicaAspas("N") & """"
                locCampos = locCampos & ", TpInscricao = " & 1
                locCampos = locCampos & ", NrInscricao = " & VB6Methods.Format6(0, "00000000000000", 0, 0)
                locCampos = locCampos & ", NmAtividadeEconomica = """ & supDuplicaAspas(" ") & """"
                locCampos = locCampos & ", CdAtividadeEconomica = " & 0
                locCampos = locCampos & ", TpCalculo = """ & supDuplicaAspas(" ") & """"
                locCampos = locCampos & ", InSituacaoCalculo = """ & supDuplicaAspas(" ") & """"
                locCampos = locCampos & ", DtAdiantamento = Null"
                locCampos = locCampos & ", DtPagamentoFolha = Null"
                locCampos = locCampos & ", cdOrganograma = " & 0
                locCampos = locCampos & ", CdCategoria = " & 1
                locCampos = locCampos & ", TpClasseFGTS = """ & supDuplicaAspas("1") & """"
                locCampos = locCampos & ", TpRecolhimentoFGTS = """ & supDuplicaAspas("2") & """"
                locCampos = locCampos & ", CdFilialRecFGTS = " & 0
                locCampos = locCampos & ", CdNaturezaJuridica = """ & supDuplicaAspas(" ") & """"
                locCampos = locCampos & ", InFichaRegistro = """ & supDuplicaAspas(" ") & """"
                locCampos = locCampos & ", NrFichaRegistro = " & 0
                locCampos = locCampos & ", tpRegimeIR = """ & supDuplicaAspas(" ") & """"
            End If
        Else
            locCampos = "INSERT INTO Empresa ("
            locCampos = locCampos & "nmEmpresa, "
            locCampos = locCampos & "NaEmpresa, "
            locCampos = locCampos & "CdEmpresa, "
            locCampos = locCampos & "CdAtividadeSecundaria, "
            locCampos = locCampos & "TpEmpresa, "
            locCampos = locCampos & "TpInscricao, "
            locCampos = locCampos & "NrInscricao, "
            locCampos = locCampos & "NmAtividadeEconomica, "
            locCampos = locCampos & "CdAtividadeEconomica, "
            locCampos = locCampos & "DtFolha, "
            locCampos = locCampos & "TpCalculo, "
            locCampos = locCampos & "InSituacaoCalculo, "
            locCampos = locCampos & "DtAdiantamento, "
            locCampos = locCampos & "DtPagamentoFolha, "
            locCampos = locCampos & "cdOrganograma, "
            locCampos = locCampos & "CdFilial, "
            locCampos = locCampos & "CdCategoria, "
            locCampos = locCampos & "TpClasseFGTS, "
            locCampos = locCampos & "TpRecolhimentoFGTS, "
            locCampos = locCampos & "CdFilialRecFGTS, "
            locCampos = locCampos & "CdNaturezaJuridica, "
            locCampos = locCampos & "InFichaRegistro, "
            locCampos = locCampos & "NrFichaRegistro, "
            locCampos = locCampos & "tpRegimeIR"
            locCampos = locCampos & ")"
            ' There is no space before VALUES, so the statement relies on the closing parenthesis
            ' to separate the column list from the values.
            locCampos = locCampos & "VALUES ("
            locCampos = locCampos & """" & supDuplicaAspas(txtNmEmpresaDestino.Text) & """"
            locCampos = locCampos & ", """ & supDuplicaAspas(Mid$(txtNaEmpresaDestino.Text, 1, 27)) & """"
            locCampos = locCampos & ", " & mskCdEmpresaDestino.Text
            locCampos = locCampos & ", " & 0
            locCampos = locCampos & ", """ & supDuplicaAspas("N") & """"
            locCampos = locCampos & ", " & 1
            locCampos = locCampos & ", " & VB6Methods.Format6(0, "00000000000000", 0, 0)
            locCampos = locCampos & ", """ & supDuplicaAspas(" ") & """"
            locCampos = locCampos & ", " & 0
            locCampos = locCampos & ", #" & VB6Methods.Format6("01/" & mskDtFolha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            locCampos = locCampos & ", """ & supDuplicaAspas(" ") & """"
            locCampos = locCampos & ", """ & supDuplicaAspas(" ") & """"
            locCampos = locCampos & ", Null"
            locCampos = locCampos & ", Null"
            locCampos = locCampos & ", " & 0
            locCampos = locCampos & ", " & codigoFilial
            locCampos = locCampos & ", " & 1
            locCampos = locCampos & ", """ & supDuplicaAspas("1") & """"
            locCampos = locCampos & ", """ & supDuplicaAspas("2") & """"
            locCampos = locCampos & ", " & 0
            locCampos = locCampos & ", """ & supDuplicaAspas(" ") & """"
            locCampos = locCampos & ", """ & supDuplicaAspas(" ") & """"
            locCampos = locCampos & ", " & 0
            locCampos = locCampos & ", """ & supDuplicaAspas(" ") & """"
            locCampos = locCampos & ")"
        End If

        If supCreateRecordset(locCampos, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorAltValidar, glbPlataforma) Then
        End If

        snpEmpresa.Close()

        Dim empresaBP As clsHistorico

        empresaBP = New clsHistorico
        ' Stores the first day of the payroll month through clsHistorico, both as the NBCASP date
        ' and as the lock date.
        empresaBP.NBCASPData_Grava(VB6Methods.Format6("01/" & mskDtFolha.FormattedText, "mm/dd/yyyy", 0, 0))
        empresaBP.DataBloqueio_Grava(VB6Methods.Format6("01/" & mskDtFolha.FormattedText, "mm/dd/yyyy", 0, 0))
        empresaBP = Nothing

        'copia a credencial original
        eSocial_EmpresaGravaCredencialOriginalCopia(glbDataBaseEmpresa, glbDatabaseEmpresaODBC)

        ' The destination connection must be closed and the original one reopened. Otherwise the
        ' other code in this class would go on using the destination company's database through
        ' the shared global handle.
        glbDatabaseEmpresaODBC.Close()

        'voltando para empresa original
        Call DefineGlbDataBaseEmpresa()
    End Sub

    ''' <summary>
    ''' Writes one LogSeguranca row for company locEmpresaOrigem. The text is locMsg followed by the
    ''' reference month glbDtRef.
    ''' </summary>
    Private Sub Gravalog()
        Dim locNmUsuario = Nothing
        Dim locNaEmpresa = Nothing
        Dim snpLogSeguranca As VBLibrary.DAORecordset

        Try
            locNmUsuario = ""
            locNaEmpresa = ""

            ' If the user lookup fails, the method exits without logging anything. If no user row
            ' is found, the name is left as an empty string.
            If supCreateRecordset("SELECT * from Usuario where CdUsuario = " & glbCdUsuario, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpCursorLeitura, glbPlataforma, snpLogSeguranca) Then
                Exit Sub
            End If

            If snpLogSeguranca.EOF = False Then
                locNmUsuario = snpLogSeguranca("NmUsuario").Value
            End If

            snpLogSeguranca.Close()

            ' The company short name comes from RolEmpresas in the main database. An empty string
            ' is kept when no row matches.
            If supCreateRecordset("Select * from RolEmpresas where CdEmpresa = " & locEmpresaOrigem, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpCursorLeitura, glbPlataforma, snpLogSeguranca) Then Exit Sub

            If snpLogSeguranca.EOF = False Then
                locNaEmpresa = snpLogSeguranca("NaEmpresa").Value
            End If

            snpLogSeguranca.Close()

            ' The date column gets only the date of Now, and the time column gets the full date
            ' and time. Both are written as mm/dd/yyyy literals between # signs.
            If supCreateRecordset("INSERT INTO LogSeguranca (" &
                                  "cdUsuario, " &
                                  "DtOcorrencia, " &
                                  "HrOcorrencia, " &
                                  "cdEmpresa, " &
                                  "nmUsuario, " &
                                  "naEmpresa, " &
                                  "DsEntidade, " &
                                  "dsOcorrencia) " &
                                  "VALUES (" & glbCdUsuario & ", " &
                                  "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#, " &
                                  "#" & VB6Methods.Format6(Now, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#, " &
                                  locEmpresaOrigem & ", " &
                                  """" & supDuplicaAspas(locNmUsuario) & """, """ &
                                  supDuplicaAspas(locNaEmpresa) & """, """ &
                                  supDuplicaAspas("GPPRAEM") & """, """ &
                                  supDuplicaAspas(locMsg & " mês referência " & VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)) & """" &
                                  ")", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpCursorAltValidar, glbPlataforma) Then
            End If
        Catch e As Exception
            supSMsgBox(Err.Number & " - " & ErrorToString() & ".", 16)
        End Try
    End Sub

    Public Sub grdSelecionaEmpresa_RowChange() Handles grdSelecionaEmpresa.RowChange
        Try
            ' Each change of grid row selects the company in that row. Errors are passed to
            ' supTrataErro, so they are not raised to the grid.
            PosicionaEmpresaSelecionada()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region "Controles do formulário criados pelo Desenha Tela"
#End Region

End Class
