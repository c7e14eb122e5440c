' Upgrades the DIRF setup for base year 2005 once in the starting company database and once in
' each company database listed in RolEmpresas. For each company whose folder and SQL Server
' database exist, it clears the 2005 DIRF column, topic, formatting and label-report rows, calls
' subGeralDirf2005, then rebuilds the 2005 InstalacaoDirf and EmpresaAgrupadaDirf rows.
' InstalacaoDirf.InControle = 100 marks a database as done, so finished databases are skipped and
' a repeat call stops early. Every step works through the shared globals glbSQL, glbSnapShot and
' glbDataBaseEmpresa/glbDatabaseEmpresaODBC, which are swapped per company and restored at the
' end. A summary log is written to file number 1 from start to finish.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Module modDIRF
    ''' <summary>
    ''' Runs with On Error Resume Next for most of its body, so failed statements are skipped and
    ''' only the Err.Number checks and the Exit Sub paths change the flow.
    ''' </summary>
    Public Sub AtualizaDirf2005()

        Dim cdEmpresa As Short

        ' These two calls come before the completion check, so they run on every call, even when
        ' 2005 is already done.
        Call CriaTabelaInstalacaoComprovante()
        Call IncluiTextoComprovante()

        Dim wsDatabaseInicio As DAODatabase
        Dim wsDatabaseInicioOBDC As DAODatabase

        Dim wsEmpresaDirf As DAODatabase
        Dim wsEmpresaDirfOBDC As DAODatabase

        Dim cdRelatorio As Short

        Dim cdFormatacao As Short

        Dim cdTipoFormatacao As Short

        Dim wsEmpresa As DAORecordset

        Dim wsArquivo As DAORecordset

        Dim arquivoResumo As String = ""

        Dim Indice As Short = 0

        ' InstalacaoDirf.InControle
        If Not AuditaBaseDados("GP", "InstalacaoDirf", "InControle", " ", 0) Then
        Else
            ' The column is checked first because older databases may lack InControle. If the
            ' starting company's 2005 row holds 100, the whole routine returns before any log or
            ' progress window is opened.
            glbSQL = "SELECT InControle FROM InstalacaoDirf where dtAnoBAse = 2005"
            ' The return value is ignored, and the rows are read from glbSnapShot, where
            ' supCreateRecordset leaves them when no recordset argument is given.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) Then
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
            Else
                ' Only 100 counts as finished. A missing 2005 row or any other value lets the
                ' upgrade run.
                If glbSnapShot!InControle.Value = 100 Then
                    glbSnapShot.Close()
                    Exit Sub
                Else
                    glbSnapShot.Close()
                End If
            End If
        End If

        ' The progress window opened here is destroyed only at the normal end of the routine.
        InstanciaProgressoCria("Aguarde...", 0, False, "Verificando Procedimentos DIRF 2006(Ano Base 2005).", "", "", "", False)

        ' Adds a backslash only when the current directory lacks one: "C:\App" becomes
        ' "C:\App\gprot004.txt", while "C:\" becomes "C:\gprot004.txt".
        arquivoResumo = VB6VariantMethods.CurDir6("") & If(VB.Right(VB6VariantMethods.CurDir6(""), 1) = "\", "", "\") & "gprot004.txt"

        ' From here on, a failing statement sets Err and execution continues with the next line.
        On Error Resume Next


        ' Clearing Err makes the test below reflect only the Input open.
        Err.Number = 0

        ' Opening for Input fails when the file does not exist, so this works as an existence
        ' test.
        VB6FileMethods.FileOpen6(1, Trim(arquivoResumo), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)


        If Err.Number = 0 Then
            VB6FileMethods.FileClose6(1)
            ' An existing summary is reopened in Append mode, so earlier runs' entries are kept.
            VB6FileMethods.FileOpen6(1, Trim(arquivoResumo), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
        Else
            ' Output mode creates the file when the Input open failed.
            VB6FileMethods.FileOpen6(1, Trim(arquivoResumo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        End If
        VB6FileMethods.FilePrintLine6(1, "                         Resumo Procedimentos DIRF 2006(Ano Base 2005) em ", SPC(0), VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), VB6Methods.Format6(Now, "hh:mm", 0, 0))
        VB6FileMethods.FilePrintLine6(1, " ")
        VB6FileMethods.FilePrintLine6(1, " ")


        ' The starting company's connections are saved here because the loop reassigns the globals
        ' for each company. They are restored after the loop.
        wsDatabaseInicio = glbDataBaseEmpresa

        If glbPlataforma <> Plataforma.prAccess Then  'ACCESS
            wsDatabaseInicioOBDC = glbDatabaseEmpresaODBC
        End If

        glbSQL = "Select * from RolEmpresas "
        ' The company list comes from the main database (glbDataBase), not from a company
        ' database. If the query fails, the routine returns before any company is touched.
        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.rsDynaset, glbPlataforma, wsEmpresa) Then Exit Sub

        If wsEmpresa.EOF = False Then

            Do While Not wsEmpresa.EOF

                cdEmpresa = wsEmpresa!cdEmpresa.Value

                ' Any On Error statement clears Err, so each company starts with Err.Number at
                ' zero.
                On Error Resume Next

                If Err.Number <> 0 Then
                Else

                    ' Each company has a folder named by its code padded to four digits, e.g. code
                    ' 7 gives "...\0007". If ChDir fails, Err is set and the company is skipped.
                    ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(cdEmpresa, "0000", 0, 0))

                    If Err.Number <> 0 Then
                    Else
                        glbItemSelect = TraduzBancoDadosINI(cdEmpresa, "")
                        ' Quotes in the name are doubled so they stay inside the SQL literal. The
                        ' check runs against the SQL Server catalog on the main connection.
                        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.rsDynaset, glbPlataforma) Then Exit Sub

                        ' No database with that name means no upgrade for this company.
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()

                            wsEmpresaDirf.Close()
                        Else
                            glbSnapShot.Close()

                            Call VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                            ' A failed connection returns from the whole routine, skipping the
                            ' remaining companies and the restore and close steps after the loop.
                            If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", wsEmpresaDirfOBDC) = False Then
                                Exit Sub
                            End If
                            ' In DAO, a QueryTimeout of 0 sets no time limit, so long deletes and
                            ' updates are not cut off.
                            wsEmpresaDirfOBDC.QueryTimeout = 0
                            ' After this swap, every supCreateRecordset call below that names
                            ' glbDataBaseEmpresa targets this company's database.
                            glbDataBaseEmpresa = wsEmpresaDirf

                            If glbPlataforma <> Plataforma.prAccess Then  'ACCESS
                                glbDatabaseEmpresaODBC = wsEmpresaDirfOBDC
                            End If

                            ' Any error raised while opening or assigning the connection skips
                            ' this company's upgrade.
                            If Err.Number <> 0 Then

                            Else
                                ' DirfColuna
                                glbSQL = "delete from DirfColuna where dtAnoBase = 2005"
                                ' The 2005 rows of the four DIRF column and topic tables are
                                ' removed before regeneration. Failures are ignored.
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                End If
                                glbSQL = "delete from DirfColunaTopico where dtAnoBase = 2005"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                End If

                                glbSQL = "delete from DirfTopico where dtAnoBase = 2005"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                End If
                                glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2005"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                End If

                                ' Type 3 with the description 'Dirf 2005' identifies the
                                ' formatting deleted here and looked up again after regeneration.
                                cdTipoFormatacao = 3

                                glbSQL = "Select * from FormatacaoDirf"
                                glbSQL = glbSQL & " where cdTipoFormatacao = " & cdTipoFormatacao
                                glbSQL = glbSQL & " and dsFormatacao = " & "'" & "Dirf 2005" & "'"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If glbSnapShot.EOF Then
                                    glbSnapShot.Close()

                                Else
                                    ' For each matching formatting row, the header row and its
                                    ' file-layout rows are deleted by formatting code and type.
                                    Do While Not glbSnapShot.EOF

                                        cdFormatacao = glbSnapShot!cdFormatacao.Value

                                        glbSQL = "delete from FormatacaoDirf"
                                        glbSQL = glbSQL & " where cdFormatacao = " & cdFormatacao
                                        glbSQL = glbSQL & " and cdTipoFormatacao = " & cdTipoFormatacao

                                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                        End If

                                        glbSQL = "delete from FormatacaoArquivoDirf"
                                        glbSQL = glbSQL & " where cdFormatacao = " & cdFormatacao
                                        glbSQL = glbSQL & " and cdTipoFormatacao = " & cdTipoFormatacao

                                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                        End If

                                        glbSnapShot.MoveNext()
                                    Loop
                                End If

                                ' Report type 2 named 'Etiqueta DIRF2005' is the 2005 label
                                ' report. Each match is removed together with its field positions.
                                glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2005'"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If glbSnapShot.EOF Then
                                    glbSnapShot.Close()

                                Else
                                    Do While Not glbSnapShot.EOF

                                        cdRelatorio = glbSnapShot!cdRelatorio.Value

                                        glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & cdRelatorio
                                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                        End If

                                        glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & cdRelatorio
                                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                        End If

                                        glbSnapShot.MoveNext()
                                    Loop
                                End If

                                ' These log lines carry fixed numeric prefixes, as do the later
                                ' entries, so the summary file can be scanned by step.
                                VB6FileMethods.FilePrintLine6(1, "66-deleta topico dirf ")
                                VB6FileMethods.FilePrintLine6(1, "27-Atualiza geracao DIRF ")

                                ' The regeneration runs after the 2005 rows above have been
                                ' removed.
                                Call subGeralDirf2005()

                                ' Indice records the InstalacaoDirf state: 1 means a 2005 row
                                ' already exists, 2 means the table is empty, and 3 means only
                                ' other years exist.
                                Indice = 0
                                glbSQL = "Select * from InstalacaoDirf where dtAnoBase = 2005"
                                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) <> 0 Then
                                End If

                                If glbSnapShot.EOF Then
                                    glbSnapShot.Close()

                                    ' Descending order puts the latest year first. With rows for
                                    ' 2003 and 2004, the 2004 settings are copied.
                                    glbSQL = "Select * from InstalacaoDirf"
                                    glbSQL = glbSQL & " order by dtAnoBase DESC"

                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) <> 0 Then
                                    End If

                                    ' The clone lets wsArquivo stay readable after glbSnapShot is
                                    ' closed and reused by later queries.
                                    wsArquivo = glbSnapShot.Clone()

                                    glbSnapShot.Close()

                                    If wsArquivo.EOF Then
                                        wsArquivo.Close()
                                        Indice = 2
                                    Else
                                        Indice = 3
                                    End If
                                Else
                                    glbSnapShot.Close()
                                    Indice = 1
                                End If

                                ' With an existing 2005 row, nothing is inserted.
                                If Indice = 1 Then

                                ElseIf Indice = 2 Then

                                    ' With an empty table, the 2005 row starts with zero CPF,
                                    ' label, format and declarant nature.
                                    glbSQL = "INSERT INTO InstalacaoDirf ("
                                    glbSQL = glbSQL & "DtAnoBase, "
                                    glbSQL = glbSQL & "NrCPF, "
                                    glbSQL = glbSQL & "cdEtiqueta, "
                                    glbSQL = glbSQL & "cdFormato, "
                                    glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("

                                    glbSQL = glbSQL & "2005, "
                                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                                    glbSQL = glbSQL & "0, "
                                    glbSQL = glbSQL & "0, "
                                    glbSQL = glbSQL & "0)"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                    End If

                                    ' The inserted SQL is logged so the summary shows what was
                                    ' written.
                                    VB6FileMethods.FilePrintLine6(1, "78-                            - " & glbSQL)

                                Else
                                    ' The 2005 row inherits CPF, label, format and declarant
                                    ' nature from the latest earlier year.
                                    glbSQL = "INSERT INTO InstalacaoDirf ("
                                    glbSQL = glbSQL & "DtAnoBase, "
                                    glbSQL = glbSQL & "NrCPF, "
                                    glbSQL = glbSQL & "cdEtiqueta, "
                                    glbSQL = glbSQL & "cdFormato, "
                                    glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("

                                    glbSQL = glbSQL & "2005, "
                                    glbSQL &= supConverteNumeroFormatoAmericano(wsArquivo!nrCPF.Value) & ", "
                                    glbSQL &= wsArquivo!cdEtiqueta.Value & ", "
                                    glbSQL &= wsArquivo!cdFormato.Value & ", "
                                    glbSQL &= wsArquivo!TpNaturezaDeclarante.Value & ")"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                    End If

                                    VB6FileMethods.FilePrintLine6(1, "77-                            - " & glbSQL)

                                    ' wsArquivo is closed only on this path, the one where it was
                                    ' left open above.
                                    wsArquivo.Close()

                                End If

                                Indice = 0

                                ' InstalacaoDirf.InControle
                                If Not AuditaBaseDados("GP", "InstalacaoDirf", "InControle", " ", 0) Then
                                    ' When the column is missing, it is added and existing nulls
                                    ' are set to 0, so the later comparison with 100 sees a
                                    ' number.
                                    VB6FileMethods.FilePrintLine6(1, "3-Atualiza InstalacaoDirf ")
                                    glbSQL = "ALTER TABLE InstalacaoDirf ADD InControle SMALLINT"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                    End If
                                    VB6FileMethods.FilePrintLine6(1, "3-                            - " & glbSQL)

                                    glbSQL = "Update InstalacaoDirf set InControle = 0 where InControle is null"

                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                    End If

                                Else

                                    ' When the column exists, a 2005 value of 100 means this
                                    ' company was already finished, and the jump skips the rest of
                                    ' its upgrade.
                                    glbSQL = "Select InControle from InstalacaoDirf where dtAnoBAse = 2005"
                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) <> 0 Then
                                    End If

                                    If glbSnapShot.EOF Then
                                        glbSnapShot.Close()
                                    Else

                                        If glbSnapShot!InControle.Value = 100 Then
                                            glbSnapShot.Close()
                                            GoTo PROXIMA_EMPRESA
                                        Else
                                            glbSnapShot.Close()
                                        End If
                                    End If
                                End If

                                ' EmpresaAgrupadaDirf for 2005 is reset to a single row with
                                ' company 0 and the flag from CStr(False), the text "False".
                                glbSQL = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase = 2005"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                End If

                                glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
                                glbSQL = glbSQL & "DtAnoBase, "
                                glbSQL = glbSQL & "CdEmpresaAgrupada, "
                                glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("

                                glbSQL = glbSQL & "2005, "
                                glbSQL = glbSQL & "0, "
                                glbSQL = glbSQL & CStr(False) & ")"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                End If

                                ' The formatting is looked up again after subGeralDirf2005. If
                                ' found, its code becomes the 2005 cdFormato. If not, cdFormato
                                ' keeps the value written above.
                                glbSQL = "Select * from FormatacaoDirf"
                                glbSQL = glbSQL & " where cdTipoFormatacao = " & cdTipoFormatacao
                                glbSQL = glbSQL & " and dsFormatacao = " & "'" & "Dirf 2005" & "'"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) Then
                                    Exit Sub
                                End If
                                If glbSnapShot.EOF = False Then

                                    cdFormatacao = glbSnapShot!cdFormatacao.Value
                                    glbSnapShot.Close()
                                    glbSQL = "Update InstalacaoDirf set cdFormato = " & cdFormatacao & " where dtAnoBAse = 2005"
                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                    End If
                                End If
                                ' The label report is handled the same way: a match sets
                                ' cdEtiqueta, otherwise the earlier value stays.
                                glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2005'"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If glbSnapShot.EOF = False Then

                                    cdRelatorio = glbSnapShot!cdRelatorio.Value

                                    glbSnapShot.Close()
                                    glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & cdRelatorio & " where dtAnoBAse = 2005"
                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                    End If
                                End If

                                glbSnapShot.Close()

                                ' A cancelled run leaves InControle unchanged, so the next call
                                ' repeats this company.
                                If glbRelatorioCancelado = False Then
                                    glbSQL = "Update InstalacaoDirf set InControle = 100 where dtAnoBAse = 2005"
                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
                                    End If
                                    VB6FileMethods.FilePrintLine6(1, "28- Controle                    - " & glbSQL)
                                End If

' The label is reached both by a normal finish and by the jump for already-finished companies, so
' both paths close the connection below.
PROXIMA_EMPRESA:

                            End If

                            ' The connections are closed only when no error is pending.
                            If Err.Number <> 0 Then
                            Else
                                wsEmpresaDirf.Close()

                                If glbPlataforma <> Plataforma.prAccess Then  'ACCESS
                                    wsEmpresaDirfOBDC.Close()
                                End If

                            End If
                        End If
                    End If
                End If

                ' The loop advances whatever happened to this company, unless an Exit Sub above
                ' returned earlier.
                wsEmpresa.MoveNext()

            Loop
        End If

        ' The restore returns the globals to the starting company, so the final update below
        ' targets that database.
        glbDataBaseEmpresa = wsDatabaseInicio

        If glbPlataforma <> Plataforma.prAccess Then   'ACCESS
            glbDatabaseEmpresaODBC = wsDatabaseInicioOBDC
        End If

        wsEmpresa.Close()

        ' SE FOI CANCELADO SEU PROCESSAMENTO
        If glbRelatorioCancelado = False Then
            ' Marking the starting company with 100 makes the check at the top return early on
            ' later calls.
            glbSQL = "Update InstalacaoDirf set InControle = 100 where dtAnoBAse = 2005"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then ' Cria Snapshot
            End If

            VB6FileMethods.FilePrintLine6(1, "99- Controle                    - " & glbSQL)
        End If

        ' Closing file 1 writes out the summary. The progress window is then removed.
        VB6FileMethods.FileClose6(1)
        InstanciaProgressoDestroi()

    End Sub
End Module
