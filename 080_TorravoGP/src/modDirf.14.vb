' Runs a one-time DIRF base-year 2004 update for every company in RolEmpresas. The whole run is
' skipped when the current company database already has an InstalacaoDirf 2004 row with InControle
' = 100. For each company whose folder and server database both exist, it points the global
' company database handles at that company, purges the 2004 DIRF tables, formats and label report,
' and calls subGeralDirf2004. It then creates or copies the InstalacaoDirf 2004 row and links it
' to the default format and label. State is shared through globals: glbSQL holds each statement,
' glbSnapShot receives query results, and the company handles are saved before the loop and
' restored after it. A summary log is written to gprot004.txt on file number 1, which stays open
' for the whole run.
Imports VBLibrary
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Progress is tracked per company database by InControle on the 2004 InstalacaoDirf row: 100
    ''' means done, and any other value or a missing row means the work is redone on the next call.
    ''' </summary>
    Public Sub AtualizaDirf2004()
        ' dbAuxiliar and dbAuxiliarODBC keep the company handles that were active on entry, so
        ' they can be restored after the loop rebinds the globals for each company.
        Dim dbAuxiliar As DAODatabase
        Dim dbAuxiliarODBC As DAODatabase
        Dim rsAuxiliar As DAORecordset
        Dim rsTmpDirf04 As DAORecordset
        Dim iCdEmpresa As Short
        Dim dbAux2 As DAODatabase
        Dim dbAux2ODBC As DAODatabase
        Dim iCdFormatacao As Short
        Dim iCdTipoFormatacao As Short
        ' 1 means a 2004 row already exists, 2 means the table was empty, and 3 means the latest
        ' existing year will be copied.
        Dim iVerificaContinuar As Short


        Dim sArquivoAtualizacao As String = ""

        ' These two calls come before the completion check, so they run on every call, even when
        ' the update itself is skipped.
        modDIRF.CriaTabelaInstalacaoComprovante()
        modDIRF.IncluiTextoComprovante()


        ' When this check returns False, the column is added later with ALTER TABLE. The early
        ' exit therefore applies only where InControle already exists.
        If Not AuditaBaseDados("GP", "InstalacaoDirf", "InControle", " ", 0) Then

        Else

            ' With no recordset argument, the query result is read back from glbSnapShot.
            glbSQL = "SELECT InControle FROM InstalacaoDirf" & _
                         " where dtAnoBAse = 2004"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADO, glbPlataforma) Then
            End If

            If Not glbSnapShot.EOF Then

                ' A 2004 row marked 100 means this database was already fully processed, so the
                ' whole routine ends before any log or progress window is opened.
                If glbSnapShot("InControle").Value = 100 Then

                    glbSnapShot.Close()
                    Exit Sub

                Else

                    glbSnapShot.Close()

                End If

            Else

                glbSnapShot.Close()

            End If

        End If


        Call InstanciaProgressoCria("Aguarde...", False, False, "Verificando Procedimentos DIRF 2005(Ano Base 2004).", "", "", "", False)


        ' Builds the log path from the current folder and adds a backslash only when one is
        ' missing. For example, "C:\App" gives "C:\App\gprot004.txt", and "C:\" gives
        ' "C:\gprot004.txt". The path is fixed here, before the loop changes the current directory
        ' with ChDir.
        sArquivoAtualizacao = VB6VariantMethods.CurDir6("") & If(Right(VB6VariantMethods.CurDir6(""), 1) = "\", "", "\") & "gprot004.txt"
        ' From here on, runtime errors do not raise. Each risky step is followed by a test of
        ' Err.Number instead.
        On Error Resume Next
        Err.Number = 0
        ' Opening for Input only probes whether the log exists. If it does, it is reopened in
        ' Append mode so earlier summaries are kept; otherwise Output mode creates it.
        VB6FileMethods.FileOpen6(1, Trim(sArquivoAtualizacao), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then

            VB6FileMethods.FileClose6(1)
            VB6FileMethods.FileOpen6(1, Trim(sArquivoAtualizacao), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)

        Else

            VB6FileMethods.FileOpen6(1, Trim(sArquivoAtualizacao), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        End If

        ' The header stamps the run with the date as dd/mm/yyyy and the time as hh:mm.
        VB6FileMethods.FilePrintLine6(1, "                         Resumo Procedimentos DIRF 2005(Ano Base 2004) em ", _
                     SPC(0), VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), VB6Methods.Format6(Now, "hh:mm", 0, 0))
        VB6FileMethods.FilePrintLine6(1, " ")
        VB6FileMethods.FilePrintLine6(1, " ")


        ' The loop below overwrites glbDataBaseEmpresa and glbDatabaseEmpresaODBC for each
        ' company. These copies are put back after the loop. The ODBC handle is only kept when the
        ' platform is not connection-string mode.
        dbAuxiliar = glbDataBaseEmpresa
        If glbPlataforma <> ModoConexao.tpConnectionString Then
            dbAuxiliarODBC = glbDatabaseEmpresaODBC
        End If


        glbSQL = "Select * from RolEmpresas "

        ' The company list is read from the main database (glbDatabase), not from a company
        ' database. If the query fails, the routine ends.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpADO, glbPlataforma, rsTmpDirf04) Then
            Exit Sub
        End If


        If Not rsTmpDirf04.EOF Then

            While Not rsTmpDirf04.EOF

                iCdEmpresa = rsTmpDirf04("cdEmpresa").Value

                ' Executing On Error Resume Next also clears Err, so the test after ChDir sees
                ' only that call's error.
                On Error Resume Next
                If Err.Number <> 0 Then

                Else

                    ' Moves into the company's folder, named by the code padded to four digits.
                    ' For example, glbPathDatabase "D:\Dados" and cdEmpresa 12 give
                    ' "D:\Dados\0012". If the folder is missing, ChDir fails and the company is
                    ' skipped.
                    ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(iCdEmpresa, "0000", 0, 0))
                    If Err.Number <> 0 Then

                        GoTo ProximaEmpresaDirf

                    End If

                    ' glbItemSelect receives the server database name for this company.
                    glbItemSelect = TraduzBancoDadosINI(iCdEmpresa, "")

                    ' The name is compared in upper case, and any single quote is doubled to stay
                    ' inside the SQL literal. For example, AB'C becomes 'AB''C'.
                    glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpADO, glbPlataforma) Then
                        Exit Sub
                    End If

                    ' No database with that name is registered on the server, so nothing is
                    ' changed for this company.
                    If glbSnapShot.EOF Then

                        glbSnapShot.Close()
                        dbAux2.Close()

                    Else

                        glbSnapShot.Close()
                        Call VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                        ' A connection failure here ends the whole routine, so companies later in
                        ' the list are not processed.
                        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", dbAux2ODBC) Then
                            Exit Sub
                        End If

                        ' A QueryTimeout of 0 removes the DAO time limit, so long deletes and
                        ' subGeralDirf2004 are not cut short.
                        dbAux2ODBC.QueryTimeout = 0

                        ' Every statement below passes glbDataBaseEmpresa and
                        ' glbDatabaseEmpresaODBC, so rebinding the globals makes all of them run
                        ' against this company.
                        glbDataBaseEmpresa = dbAux2

                        If glbPlataforma <> ModoConexao.tpConnectionString Then
                            glbDatabaseEmpresaODBC = dbAux2ODBC
                        End If


                        ' Any error since the folder change skips the whole update for this
                        ' company and goes straight to FinalizaEmpresaDirf.
                        If Err.Number <> 0 Then

                        Else

                                ' apaga tabelas temporárias da geração anterior
                                glbSQL = "delete from DirfColuna where dtAnoBase = 2004"
                                ' Failures of these deletes are ignored. The 2004 rows of the four
                                ' DIRF tables are cleared before subGeralDirf2004 runs.
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                End If
                                glbSQL = "delete from DirfColunaTopico where dtAnoBase = 2004"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                End If
                                glbSQL = "delete from DirfTopico where dtAnoBase = 2004"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                End If

                                glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2004"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                End If


                                ' Format type 3 is used both for this purge and for the
                                ' default-format lookup further down. The two must stay in step.
                                iCdTipoFormatacao = 3

                                glbSQL = "Select * from FormatacaoDirf"
                                glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(iCdTipoFormatacao)
                                glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2004'"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADO, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If glbSnapShot.EOF Then

                                    glbSnapShot.Close()

                                Else

                                    ' Each 'Dirf 2004' format found has both its FormatacaoDirf
                                    ' row and its FormatacaoArquivoDirf rows deleted, keyed by
                                    ' format code and type.
                                    While Not glbSnapShot.EOF

                                        iCdFormatacao = CShort(glbSnapShot("cdFormatacao").Value)

                                        glbSQL = "delete from FormatacaoDirf" & _
                                          " where cdFormatacao = " & CStr(iCdFormatacao) & _
                                          " and cdTipoFormatacao = " & CStr(iCdTipoFormatacao)

                                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                        End If

                                        ' delete aquivodirf
                                        glbSQL = "delete from FormatacaoArquivoDirf" & _
                                          " where cdFormatacao = " & CStr(iCdFormatacao) & _
                                          " and cdTipoFormatacao = " & CStr(iCdTipoFormatacao)

                                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                        End If

                                        glbSnapShot.MoveNext()

                                    End While

                                End If

                                ' delete etiqueta dirf2004
                                glbSQL = "Select * FROM ParametroRelatorio" & _
                                         " where cdTipoRelatorio = " & CStr(2) & _
                                         " and nmRelatorio = '" & "Etiqueta DIRF2004" & "'"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADO, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If glbSnapShot.EOF Then

                                    glbSnapShot.Close()

                                Else

                                    While Not glbSnapShot.EOF

                                        ' iCdFormatacao is reused here to hold the report code of
                                        ' the 'Etiqueta DIRF2004' label.
                                        iCdFormatacao = CShort(glbSnapShot("cdRelatorio").Value)

                                        ' parametro relatorio
                                        glbSQL = "delete from ParametroRelatorio" & _
                                                 " where cdTipoRelatorio = " & CStr(2) & _
                                                 " " & " and cdRelatorio = " & CStr(iCdFormatacao)

                                        ' The report row and its field positions are both deleted
                                        ' under report type 2.
                                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                        End If

                                        ' posicao campo relatorio
                                        glbSQL = "delete from PosicaoCampoRelatorio" & _
                                                 " where cdTipoRelatorio = " & CStr(2) & _
                                                 " " & " and cdRelatorio = " & CStr(iCdFormatacao)

                                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                        End If

                                        glbSnapShot.MoveNext()

                                    End While

                                End If


                                '********************************************************************
                                ' DIRF - ATUALIZA DADOS - GERA DIRF - DIRF 2005

                                VB6FileMethods.FilePrintLine6(1, "66-deleta topico dirf ")
                                ' The numeric prefixes in the log lines tag each step, which makes
                                ' the summary easy to scan.
                                VB6FileMethods.FilePrintLine6(1, "27-Atualiza geracao DIRF ")

                                ' This runs after the purge and while the globals point at this
                                ' company.
                                Call subGeralDirf2004()

                                '********************************************************************

                                '********************************************************************
                                ' etapa 1 - atualiza "DIRF"
                                iVerificaContinuar = 0


                                ' Decides how the 2004 InstalacaoDirf row will be obtained,
                                ' recording the choice in iVerificaContinuar.
                                glbSQL = "Select * from InstalacaoDirf" & _
                                            " where dtAnoBase = 2004"

                                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADO, glbPlataforma) Then
                                End If

                                If glbSnapShot.EOF Then
                                    ' se nao existe regristro com ano base 2004

                                    glbSnapShot.Close()

                                    ' Sorting by dtAnoBase in descending order makes the first row
                                    ' the most recent base year, which is the one copied.
                                    glbSQL = "Select * from InstalacaoDirf" & _
                                             " order by dtAnoBase DESC"

                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADO, glbPlataforma) Then
                                    End If

                                    ' The clone keeps that row readable after glbSnapShot is
                                    ' closed and reused for the INSERT.
                                    rsAuxiliar = glbSnapShot.Clone()
                                    glbSnapShot.Close()

                                    If rsAuxiliar.EOF Then

                                        ' nao havia nada no arquivo 
                                        rsAuxiliar.Close()
                                        iVerificaContinuar = 2

                                    Else

                                        ' pegou o ultimo anobase para copiar
                                        iVerificaContinuar = 3

                                    End If

                                Else

                                    glbSnapShot.Close()


                                    ' registro com ano de 2004 ja existe no arquivo
                                    iVerificaContinuar = 1

                                End If

                                ' Case 1 needs nothing, because the 2004 row already exists.
                                If iVerificaContinuar = 1 Then

                                ElseIf iVerificaContinuar = 2 Then

                                    ' inclui registro para iniciar o ano de 2004

                                    glbSQL = "INSERT INTO InstalacaoDirf ("
                                    glbSQL = glbSQL & "DtAnoBase, "
                                    glbSQL = glbSQL & "NrCPF, "
                                    glbSQL = glbSQL & "cdEtiqueta, "
                                    glbSQL = glbSQL & "cdFormato, "
                                    glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
                                    glbSQL = glbSQL & "2004, "
                                    ' On an empty table, the row starts with CPF 0 and zero label,
                                    ' format and declarant-type codes.
                                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                                    glbSQL = glbSQL & "0, "
                                    glbSQL = glbSQL & "0, "
                                    glbSQL = glbSQL & "0)"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                    End If

                                    VB6FileMethods.FilePrintLine6(1, "78-" & Space(28) & " - " & glbSQL)

                                Else

                                    ' inclui registro para iniciar o ano de 2004

                                    glbSQL = "INSERT INTO InstalacaoDirf ("
                                    glbSQL = glbSQL & "DtAnoBase, "
                                    glbSQL = glbSQL & "NrCPF, "
                                    glbSQL = glbSQL & "cdEtiqueta, "
                                    glbSQL = glbSQL & "cdFormato, "
                                    glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
                                    glbSQL = glbSQL & "2004, "
                                    ' Copies the latest year's values. For example, a 2003 row
                                    ' with cdFormato 5 produces a 2004 row with cdFormato 5, until
                                    ' the default-format update below replaces it.
                                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rsAuxiliar("nrCPF").Value) & ", "
                                    glbSQL = glbSQL & rsAuxiliar("cdEtiqueta").Value & ", "
                                    glbSQL = glbSQL & rsAuxiliar("cdFormato").Value & ", "
                                    glbSQL = glbSQL & rsAuxiliar("TpNaturezaDeclarante").Value & ")"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                    End If

                                    VB6FileMethods.FilePrintLine6(1, "77-" & Space(28) & " - " & glbSQL)

                                    rsAuxiliar.Close()

                                End If


                                ' iVerificaContinuar is reset here, before the control-column
                                ' check for this company.
                                iVerificaContinuar = 0

                                ' alter tabela InstalacaoDirf
                                If Not AuditaBaseDados("GP", "InstalacaoDirf", "InControle", " ", 0) Then

                                    VB6FileMethods.FilePrintLine6(1, "3-Atualiza InstalacaoDirf ")

                                    glbSQL = "ALTER TABLE InstalacaoDirf ADD InControle SMALLINT"

                                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma)

                                    VB6FileMethods.FilePrintLine6(1, "3-" & Space(28) & " - " & glbSQL)

                                    glbSQL = "Update InstalacaoDirf" & _
                                       " set InControle = 0" & _
                                       " where InControle is null"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                    End If

                                Else

                                    ' campo InControle já existe
                                    ' verifica se é necessário fazer validações da atualização

                                    glbSQL = "Select InControle from InstalacaoDirf" & _
                                             " where dtAnoBAse = 2004"

                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADO, glbPlataforma) Then
                                    End If

                                    If Not glbSnapShot.EOF Then

                                        ' When this company is already marked 100, the steps below
                                        ' are skipped, but the purge and subGeralDirf2004 above
                                        ' have already run.
                                        If glbSnapShot("InControle").Value = 100 Then

                                            glbSnapShot.Close()
                                            GoTo FinalizaEmpresaDirf

                                        Else

                                            glbSnapShot.Close()

                                        End If

                                    Else

                                        glbSnapShot.Close()

                                    End If


                                End If

                                ' exclui empresas agrupadas do ano 2004
                                glbSQL = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase = 2004"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                End If

                                ' insere empresa agrupada com dtAnoBase = 2004 e cdEmpresaAgrupada = 0
                                glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
                                glbSQL = glbSQL & "DtAnoBase, "
                                glbSQL = glbSQL & "CdEmpresaAgrupada, "
                                glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("
                                glbSQL = glbSQL & "2004, "
                                glbSQL = glbSQL & "0, "
                                glbSQL = glbSQL & CStr(False) & ")"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                End If

                                ' busca Formatação default DIRF 2004
                                glbSQL = "Select * from FormatacaoDirf"
                                ' iCdTipoFormatacao still holds 3 here. If several rows match, the
                                ' first one becomes the default.
                                glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(iCdTipoFormatacao)
                                glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2004'"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADO, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If Not glbSnapShot.EOF Then

                                    iCdFormatacao = CShort(glbSnapShot("cdFormatacao").Value)

                                    glbSnapShot.Close()

                                    ' atualiza formatacao default
                                    glbSQL = "Update InstalacaoDirf" & _
                                             " set cdFormato = " & CStr(iCdFormatacao) & _
                                             " where dtAnoBAse = 2004"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                    End If

                                End If

                                ' atualiza etiqueta com cdEtiqueta default
                                glbSQL = "Select * FROM ParametroRelatorio" & _
                                         " where cdTipoRelatorio = " & CStr(2) & _
                                         " and nmRelatorio = '" & "Etiqueta DIRF2004" & "'"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADO, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If Not glbSnapShot.EOF Then

                                    iCdFormatacao = CShort(glbSnapShot("cdRelatorio").Value)

                                    glbSnapShot.Close()

                                    ' atualiza etiqueta com cdEtiqueta default
                                    glbSQL = "Update InstalacaoDirf" & _
                                             " set cdEtiqueta = " & CStr(iCdFormatacao) & _
                                             " where dtAnoBAse = 2004"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                    End If


                                End If

                                glbSnapShot.Close()

                                ' A cancelled run leaves InControle below 100, so this company is
                                ' processed again on the next call.
                                If Not glbRelatorioCancelado Then

                                    ' atualiza controle = 100
                                    glbSQL = "Update InstalacaoDirf" & _
                                           " set InControle = 100" & _
                                           " where dtAnoBAse = 2004"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
                                    End If

                                    VB6FileMethods.FilePrintLine6(1, "28- Controle                    - " & glbSQL)

                                End If

                            End If

' Reached by falling through or by the jump for a company already marked 100.
FinalizaEmpresaDirf:

                        '************************************************************************************************

                        If Err.Number <> 0 Then

                            GoTo ProximaEmpresaDirf

                        End If

                        dbAux2.Close()
                        ' The ODBC handle is closed only outside connection-string mode.
                        If glbPlataforma <> ModoConexao.tpConnectionString Then
                            dbAux2ODBC.Close()
                        End If

                    End If

                End If

ProximaEmpresaDirf:

                ' Moves to the next company. This is also the target for skipped companies.
                rsTmpDirf04.MoveNext()

            End While

        End If


        ' Puts back the handles saved before the loop, so later code keeps using the original
        ' company database.
        glbDataBaseEmpresa = dbAuxiliar
        If glbPlataforma <> ModoConexao.tpConnectionString Then
            glbDatabaseEmpresaODBC = dbAuxiliarODBC
        End If


        rsTmpDirf04.Close()

        ' Marks the original company database as done too, so the check at the top makes the next
        ' call exit at once.
        If Not glbRelatorioCancelado Then

            ' atualiza controle = 100
            glbSQL = "Update InstalacaoDirf" & _
                   " set InControle = 100" & _
                   " where dtAnoBAse = 2004"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpADOExecute, glbPlataforma) Then
            End If

            VB6FileMethods.FilePrintLine6(1, "99- Controle                    - " & glbSQL)

        End If


        ' Closes the log and then the progress window opened at the start.
        VB6FileMethods.FileClose6(1)

        Call InstanciaProgressoDestroi()


    End Sub

End Module
