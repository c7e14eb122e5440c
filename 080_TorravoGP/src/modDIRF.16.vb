' Brings every company database listed in RolEmpresas up to the base-year 2005 DIRF configuration,
' then marks the work as done so later runs skip it. It returns at once when the GP base's 2005
' InstalacaoDirf row already holds InControle = 100. Otherwise it opens a progress window and a
' text log on file number 1. For each company that passes the folder and database checks, it
' points the shared glbDataBaseEmpresa and glbDatabaseEmpresaODBC globals at that company and
' clears the 2005 DIRF rows. It then ensures a 2005 InstalacaoDirf row exists, copies the 2004
' DIRF tables into 2005 and rebuilds the format and label layouts through the subInsert routines.
' Almost every query goes through supCreateRecordset and is read back from the shared glbSnapShot,
' so each result must be used and closed before the next call replaces it.
Option Explicit On
Option Strict Off
Imports SulLibrary.modSulIB
Imports VBLibrary
Imports VBLibrary.DAOEnums
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports SulLibrary.modSuSQL
Imports SulLibrary.modSuPRINT
Imports SULibrary
Imports GP.Comum
Partial Module modDIRF
    ''' <summary>
    ''' The company globals are saved before the loop and put back after it, so callers see the GP
    ''' base again once the loop finishes normally. An Exit Sub inside the loop returns from the
    ''' whole procedure, not just from the current company.
    ''' </summary>
    Public Sub CopiaDirf2005()

        Dim vDatabaseSistema As DAODatabase
        Dim vDataBaseODBC As DAODatabase

        Dim I As Short
        Dim vArquivo As String = ""
        Dim aux As Short
        Dim vCadastro As DAORecordset

        Dim vDatabaseGPODBC As DAODatabase
        Dim vDatabaseGP As DAODatabase

        ' These two calls come before the early-exit check, so they run on every call, even when
        ' the 2005 work is already marked complete.
        CriaTabelaInstalacaoComprovante()
        IncluiTextoComprovante()

        ' Format type 3 is the key used later to find the highest existing cdFormatacao. It
        ' matches the aux = 3 used when deleting and looking up the 'Dirf 2005' format.
        glbTipoFormatacaoDirf = 3

        ' When InControle is missing, the read is skipped and the update proceeds. When the column
        ' exists, a value of exactly 100 on the GP base's 2005 row ends the procedure before any
        ' log or progress window is opened.
        If Not AuditaBaseDados("GP", "InstalacaoDirf", "InControle", " ") Then
        Else
            glbSQL = "SELECT InControle FROM InstalacaoDirf where dtAnoBAse = 2005"
            supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                 glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            If Not glbSnapShot.EOF Then
                If glbSnapShot!InControle = 100 Then
                    glbSnapShot.Close()

                    Exit Sub
                Else
                    glbSnapShot.Close()
                End If
            Else
                glbSnapShot.Close()
            End If
        End If
        Call InstanciaProgressoCria("Aguarde...", 0, False, _
                            "Verificando Procedimentos DIRF 2006(Ano Base 2005).")

        ' Builds the log path in the current directory and adds a backslash only when the
        ' directory does not already end in one. For example, "C:\GP" becomes
        ' "C:\GP\gprot004.txt".
        vArquivo = CurDir6("") & If(Right(CurDir6(""), 1) = "\", "", "\") & "gprot004.txt"

        ' The input open is only a probe for whether the log already exists. If it succeeds, the
        ' file is reopened for Append so earlier summaries are kept; otherwise Output creates it.
        ' File number 1 stays open until the end of the Sub, and every FilePrintLine6 below writes
        ' to it.
        On Error Resume Next
        Err.Number = 0
        FileOpen6(1, Trim(vArquivo), OpenMode.Input)
        If Err.Number = 0 Then
            FileClose6(1)
            FileOpen6(1, Trim(vArquivo), OpenMode.Append)
        Else
            FileOpen6(1, Trim(vArquivo), OpenMode.Output)
        End If
        FilePrintLine6(1, "                         Resumo Procedimentos DIRF 2006(Ano Base 2005) em ", SPC(0), Format6(Now, "dd/mm/yyyy") & " ", SPC(0), Format6(Now, "hh:mm"))
        FilePrintLine6(1, " ")
        FilePrintLine6(1, " ")

        ' Keeps the GP base handles so they can be restored after the loop, which repoints the
        ' same globals at each company.
        vDatabaseGP = glbDataBaseEmpresa
        If glbPlataforma <> ModoEnginePadrao Then
            vDatabaseGPODBC = glbDatabaseEmpresaODBC
        End If
        ' The company list is read from the system database (glbDatabase) into its own recordset,
        ' vCadastro. This keeps it apart from glbSnapShot, which is reused for every per-company
        ' query inside the loop.
        glbSQL = "Select * from RolEmpresas "
        If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDatabase, glbDataBaseODBC, _
                   TipoRecordset.Snapshot, glbPlataforma, vCadastro) Then Exit Sub
        If Not vCadastro.EOF Then
            Do While Not vCadastro.EOF
                I = vCadastro!cdEmpresa

                On Error Resume Next
                If Err.Number <> 0 Then
                    GoTo Proximo
                End If
                ' Each company is expected to have a folder named by its code padded to four
                ' digits under glbPathDatabase. For example, company 7 maps to "...\0007". If
                ' ChDir raises an error, the company is skipped through Proximo.
                ChDir(glbPathDatabase & _
                If(Right$(glbPathDatabase, 1) = "\", "", "\") _
                & Format6(I, "0000"))
                If Err.Number <> 0 Then
                    GoTo Proximo
                End If
                glbItemSelect = TraduzBancoDadosINI(I)
                ' Checks the SQL Server catalog for a database whose upper-cased name matches the
                ' one returned by TraduzBancoDadosINI. Any single quote in the name is doubled so
                ' it stays inside the literal. A company with no matching database is skipped.
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase$(Replace(CType(glbItemSelect, String), "'", "''")) & "'"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    vDatabaseSistema.Close()
                    GoTo Proximo
                End If
                glbSnapShot.Close()

                DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
                ' Opens the company database over ODBC, using the connection string built from the
                ' same name. A failure here ends the whole run, not just this company.
                If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CType(glbItemSelect, String)), "ODBC", vDataBaseODBC) = False Then Exit Sub
                ' In DAO a QueryTimeout of 0 means queries never time out, which lets the long
                ' copy and delete statements below finish.
                vDataBaseODBC.QueryTimeout = 0

                'Abre o banco de dados
                glbDataBaseEmpresa = vDatabaseSistema
                ' From here on every supCreateRecordset call that passes
                ' glbDataBaseEmpresa/glbDatabaseEmpresaODBC acts on this company, until the
                ' globals are restored after the loop.
                If glbPlataforma <> ModoEnginePadrao Then
                    glbDatabaseEmpresaODBC = vDataBaseODBC
                End If

                If Err.Number <> 0 Then
                    GoTo Proximo
                End If
                '22/02/2006 - Deletar tudo das tabelas de DIRF
                glbSQL = "delete from DirfColuna where dtAnoBase = 2005"
                supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                glbSQL = "delete from DirfColunaTopico where dtAnoBase = 2005"
                supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                glbSQL = "delete from DirfTopico where dtAnoBase = 2005"
                supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2005"
                supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                '24/08/2006 - Deletação de layouts do relatório

                Dim vCdFormatacao As Short

                ' Removes every format of type 3 described as 'Dirf 2005', together with its file
                ' layout rows keyed by the same cdFormatacao and type. This lets
                ' subInsertFormatacao2005 recreate them without leaving older copies.
                aux = 3
                glbSQL = "Select * from FormatacaoDirf"
                glbSQL = glbSQL & " where cdTipoFormatacao = " & aux
                glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2005'"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                Else
                    Do While Not glbSnapShot.EOF
                        vCdFormatacao = glbSnapShot!cdFormatacao

                        glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & vCdFormatacao & _
                                        " and cdTipoFormatacao = " & aux
                        supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                        glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & vCdFormatacao & _
                                        " and cdTipoFormatacao = " & aux
                        supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                        glbSnapShot.MoveNext()
                    Loop
                End If

                ' Removes the 'Etiqueta DIRF2005' label report (report type 2) and its field
                ' positions by cdRelatorio, ahead of recreating them with a new number further
                ' down.
                glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2005'"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                Else
                    Do While Not glbSnapShot.EOF
                        vCdFormatacao = glbSnapShot!cdRelatorio

                        glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & _
                         " and cdRelatorio = " & vCdFormatacao
                        supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                        glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & _
                         " and cdRelatorio = " & vCdFormatacao
                        supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                        glbSnapShot.MoveNext()
                    Loop
                End If

                FilePrintLine6(1, "66-deleta topico dirf ")
                FilePrintLine6(1, "27-Atualiza geracao DIRF ")

                Dim vCadastroAnoBase As DAORecordset
                Dim vAnoDirf As Short

                vAnoDirf = 0

                ' Decides how to obtain a 2005 InstalacaoDirf row. Case 1 means it already exists.
                ' Case 2 means the table is empty. Case 3 means another year exists, and the first
                ' row in descending dtAnoBase order (the latest year) becomes the template.
                glbSQL = "Select * from InstalacaoDirf where dtAnoBase = 2005"
                supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    glbSQL = "Select * from InstalacaoDirf order by dtAnoBase DESC"
                    supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
                    ' The clone keeps the latest-year row readable after glbSnapShot is closed and
                    ' reused. Case Else reads nrCPF, cdEtiqueta, cdFormato and
                    ' TpNaturezaDeclarante from this clone.
                    vCadastroAnoBase = glbSnapShot.Clone()
                    glbSnapShot.Close()

                    If vCadastroAnoBase.EOF Then
                        vCadastroAnoBase.Close()
                        vAnoDirf = 2
                    Else
                        vAnoDirf = 3
                    End If
                Else
                    glbSnapShot.Close()
                    vAnoDirf = 1
                End If
                Select Case vAnoDirf
                    Case 1
                    ' An existing 2005 row is left untouched.
                    Case 2
                        ' With no InstalacaoDirf rows at all, a 2005 row is created with zero for
                        ' the CPF, label, format and declarant nature.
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
                        supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                        FilePrintLine6(1, "78-                            - " & glbSQL)

                    Case Else
                        ' Copies the latest year's settings into a new 2005 row. For example, if
                        ' 2004 is the newest row with cdFormato 5, then 2005 starts with cdFormato
                        ' 5 until the update further down replaces it with the new 'Dirf 2005'
                        ' code.
                        glbSQL = "INSERT INTO InstalacaoDirf ("
                        glbSQL = glbSQL & "DtAnoBase, "
                        glbSQL = glbSQL & "NrCPF, "
                        glbSQL = glbSQL & "cdEtiqueta, "
                        glbSQL = glbSQL & "cdFormato, "
                        glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
                        glbSQL = glbSQL & "2005, "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(vCadastroAnoBase!nrCPF.Value) & ", "
                        glbSQL = glbSQL & vCadastroAnoBase!cdEtiqueta.Value & ", "
                        glbSQL = glbSQL & vCadastroAnoBase!cdFormato.Value & ", "
                        glbSQL = glbSQL & vCadastroAnoBase!TpNaturezaDeclarante.Value & ")"
                        supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                        FilePrintLine6(1, "77-                            - " & glbSQL)

                        vCadastroAnoBase.Close()
                End Select

                vAnoDirf = 0
                ' When InControle does not exist yet, it is added and all existing rows get 0, so
                ' the comparison with 100 further on reads a number rather than Null.
                If Not AuditaBaseDados("GP", "InstalacaoDirf", "InControle", " ") Then
                    FilePrintLine6(1, "3-Atualiza InstalacaoDirf ")
                    glbSQL = "ALTER TABLE InstalacaoDirf ADD InControle SMALLINT"
                    supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                    FilePrintLine6(1, "3-                            - " & glbSQL)
                    glbSQL = "Update InstalacaoDirf set InControle = 0 where InControle is null"
                    If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    End If
                Else
                    glbSQL = "Select InControle from InstalacaoDirf where dtAnoBAse = 2005"
                    supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
                    If Not glbSnapShot.EOF Then
                        ' A company whose 2005 row already has InControle = 100 skips the copy and
                        ' rebuild steps and jumps to the label that closes its connection.
                        If glbSnapShot!InControle = 100 Then
                            glbSnapShot.Close()
                            GoTo ultimobanco
                        Else
                            glbSnapShot.Close()
                        End If
                    Else
                        glbSnapShot.Close()
                    End If
                End If

                ' Repeats the label-report cleanup for the rows of this company that reach this
                ' point, just before the layouts are rebuilt.
                glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2005'"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                Else
                    Do While Not glbSnapShot.EOF
                        vCdFormatacao = glbSnapShot!cdRelatorio

                        glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & _
                         " and cdRelatorio = " & vCdFormatacao
                        supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                        glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & _
                         " and cdRelatorio = " & vCdFormatacao
                        supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                        glbSnapShot.MoveNext()

                    Loop
                End If

                '24/09/2007 - DIRF2007 - Inclusão da verba DSR para Verbas
                '                        Configuração
                glbSQL = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase = 2005"
                ' Clears 2005 company-grouping rows so the copy from 2004 below starts from an
                ' empty set.
                supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                'INCLUSAO DA TABELA EMPRESAAGRUPADADIRF
                glbSQL = "SELECT * FROM EmpresaAgrupadaDirf WHERE dtAnoBase = 2004"
                supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
                ' Without 2004 grouping rows, a single 2005 row is written with grouped company 0.
                ' Concatenating False into the SQL text yields the word False in the VALUES list.
                If glbSnapShot.EOF = True Then
                    glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
                    glbSQL = glbSQL & "DtAnoBase, "
                    glbSQL = glbSQL & "CdEmpresaAgrupada, "
                    glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("
                    glbSQL = glbSQL & "2005, "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & False & ")"
                    supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                Else
                    ' Each 2004 grouping row is copied with only the year changed. The values are
                    ' inserted unquoted, as read.
                    Do While Not glbSnapShot.EOF()
                        glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
                        glbSQL = glbSQL & "DtAnoBase, "
                        glbSQL = glbSQL & "CdEmpresaAgrupada, "
                        glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("
                        glbSQL = glbSQL & "2005, "
                        glbSQL = glbSQL & glbSnapShot!cdempresaAgrupada & ", "
                        glbSQL = glbSQL & glbSnapShot!InEmpresaAgrupadora & ")"

                        supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
                End If

                'INCLUSAO DA TABELA DIRFCOLUNA
                glbSQL = "SELECT * FROM DirfColuna WHERE dtAnoBase = 2004"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                End If

                Do While Not glbSnapShot.EOF()
                    glbSQL = "INSERT INTO DirfColuna ("
                    glbSQL = glbSQL & "DtAnoBase, "
                    glbSQL = glbSQL & "cdTipoValor, "
                    glbSQL = glbSQL & "nrColuna, "
                    glbSQL = glbSQL & "dsColuna, "
                    glbSQL = glbSQL & "cdCampo) VALUES ("
                    glbSQL = glbSQL & "2005, "
                    glbSQL = glbSQL & glbSnapShot!cdTipoValor & ", "
                    glbSQL = glbSQL & glbSnapShot!nrColuna & ", "
                    glbSQL = glbSQL & """" & Replace(glbSnapShot!dsColuna & "", """", """""") & """" & ", "
                    glbSQL = glbSQL & glbSnapShot!cdCampo & ")"
                    supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()

                'INCLUSAO DA TABELA DirfColunaTopico
                glbSQL = "SELECT * FROM DirfColunaTopico WHERE dtAnoBase = 2004"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                End If

                Do While Not glbSnapShot.EOF()
                    glbSQL = "INSERT INTO DirfColunaTopico ("
                    glbSQL = glbSQL & "DtAnoBase, "
                    glbSQL = glbSQL & "cdTipoValor, "
                    glbSQL = glbSQL & "nrColuna, "
                    glbSQL = glbSQL & "cdTopico, "
                    glbSQL = glbSQL & "cdSubTopico) VALUES ("
                    glbSQL = glbSQL & "2005, "
                    glbSQL = glbSQL & glbSnapShot!cdTipoValor & ", "
                    glbSQL = glbSQL & glbSnapShot!nrColuna & ", "
                    glbSQL = glbSQL & glbSnapShot!cdTopico & ", "
                    glbSQL = glbSQL & glbSnapShot!cdSubTopico & ")"

                    supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()

                'INCLUSAO DA TABELA DIRFTOPICO
                glbSQL = "SELECT * FROM DirfTopico WHERE dtAnoBase = 2004"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                End If
                ' Copies each 2004 topic into 2005. The four text fields are quoted with embedded
                ' double quotes doubled, and cdTipoRegistro is always written as a single space
                ' rather than copied.
                Do While Not glbSnapShot.EOF()
                    glbSQL = "INSERT INTO DirfTopico ("
                    glbSQL = glbSQL & "DtAnoBase, "
                    glbSQL = glbSQL & "cdTopico, "
                    glbSQL = glbSQL & "cdSubTopico, "
                    glbSQL = glbSQL & "dsTopico, "
                    glbSQL = glbSQL & "naTopico, "
                    glbSQL = glbSQL & "inImpressao, "
                    glbSQL = glbSQL & "inIRRF, "
                    glbSQL = glbSQL & "cdTipoRegistro) VALUES ("
                    glbSQL = glbSQL & "2005, "
                    glbSQL = glbSQL & glbSnapShot!cdTopico & ", "
                    glbSQL = glbSQL & glbSnapShot!cdSubTopico & ", "
                    glbSQL = glbSQL & """" & Replace(glbSnapShot!DsTopico & "", """", """""") & """" & ", "
                    glbSQL = glbSQL & """" & Replace(glbSnapShot!naTopico & "", """", """""") & """" & ", "
                    glbSQL = glbSQL & """" & Replace(glbSnapShot!inImpressao & "", """", """""") & """" & ", "
                    glbSQL = glbSQL & """" & Replace(glbSnapShot!inIRRF & "", """", """""") & """" & ", ' ')"

                    supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
                ' After the copy, topic 4 subtopic 7 of 2005 gets the fixed description
                ' 'Outros(Especificar)'. If 2004 had no such topic, the update changes nothing.
                glbSQL = "UPDATE DirfTopico SET"
                glbSQL = glbSQL & " dsTopico = 'Outros(Especificar)'"
                glbSQL = glbSQL & " WHERE DtAnoBase = 2005"
                glbSQL = glbSQL & " AND cdTopico = 4"
                glbSQL = glbSQL & " AND cdSubTopico = 7"
                supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Padrao, _
                    glbPlataforma)

                'INCLUSAO DA TABELA DIRFVERBATOPICO
                glbSQL = "SELECT * FROM DirfVerbaTopico WHERE dtAnoBase = 2004"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                End If
                ' Copies each 2004 verba-to-topic mapping into 2005. inOperacao is the only quoted
                ' value.
                Do While Not glbSnapShot.EOF()
                    glbSQL = "INSERT INTO DirfVerbaTopico ("
                    glbSQL = glbSQL & "DtAnoBase, "
                    glbSQL = glbSQL & "inOperacao, "
                    glbSQL = glbSQL & "nrMes, "
                    glbSQL = glbSQL & "cdTopico, "
                    glbSQL = glbSQL & "cdSubTopico, "
                    glbSQL = glbSQL & "cdVerba) VALUES ("
                    glbSQL = glbSQL & "2005, "
                    glbSQL = glbSQL & """" & Replace(glbSnapShot!inOperacao & "", """", """""") & """" & ", "
                    glbSQL = glbSQL & glbSnapShot!nrMes & ", "
                    glbSQL = glbSQL & glbSnapShot!cdTopico & ", "
                    glbSQL = glbSQL & glbSnapShot!cdSubTopico & ", "
                    glbSQL = glbSQL & glbSnapShot!cdVerba & ")"

                    supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()


                'INCLUSAO DA VERBA DSR
                glbSQL = "INSERT INTO DirfVerbaTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "inOperacao, "
                glbSQL = glbSQL & "nrMes, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "cdVerba) VALUES ("
                glbSQL = glbSQL & "2005, "
                glbSQL = glbSQL & "'+', "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & "4, "
                glbSQL = glbSQL & "7, "
                glbSQL = glbSQL & "1000)"
                supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)


                '24/08/2006 - Criação do layout de Imposto de Renda Retido na Fonte
                '1ª Parte: Inserir dados na tabela FormatacaoDirf

                '27/10/2006 - DIRF2006 - Muda Formatação de Destino para 0
                glbFormatoDestinoDirf = 0
                ' Finds the next free format code for type 3 from the highest existing
                ' cdFormatacao. For example, if the highest is 12, glbFormatoDestinoDirf becomes
                ' 13; with no rows it becomes 1. The value is set right before the two format
                ' insert routines run.
                glbSQL = "Select * from FormatacaoDirf"
                glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
                glbSQL = glbSQL & " order by cdFormatacao DESC"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, _
                  glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    glbFormatoDestinoDirf = 1
                Else
                    glbFormatoDestinoDirf = glbSnapShot!cdFormatacao + 1
                End If

                glbSnapShot.Close()
                'Criação do Parâmetro Relatório

                Call subInsertFormatacao2005()

                Call subInsertFormatacaoArquivo2005()

                'Criação dos campos

                Dim vNrRelatorio As Short

                ' 999 stays as the report number only when the lookup query fails. Otherwise the
                ' next number is the highest type-2 cdRelatorio plus 1, or 1 when there are none.
                ' For example, a highest of 5 gives 6, which is then passed to both label
                ' routines.
                vNrRelatorio = 999
                glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
                If supCreateRecordset(glbSQL, ModoCriacaoPadrao + ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
                    If glbSnapShot.EOF Then
                        vNrRelatorio = 1
                    Else
                        vNrRelatorio = glbSnapShot!cdRelatorio + 1
                    End If

                    glbSnapShot.Close()
                End If

                Call subInsertParametroRelatorio2005(vNrRelatorio)

                Call subInsertPosicaoCampoRelatorio2005(vNrRelatorio)

                ' This delete runs against the system database (glbDatabase), not the company, so
                ' the type-7 report fields are cleared and reinserted once for every company that
                ' reaches this point.
                glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
                supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

                Call subInsertTipoRelatorioXCampo2005()

                ' Looks up the 'Dirf 2005' format just created and stores its code in the 2005
                ' InstalacaoDirf row. This replaces any cdFormato copied from an earlier year.
                glbSQL = "Select * from FormatacaoDirf"
                glbSQL = glbSQL & " where cdTipoFormatacao = " & aux
                glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2005'"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    vCdFormatacao = glbSnapShot!cdFormatacao
                    glbSnapShot.Close()

                    glbSQL = "Update InstalacaoDirf set cdFormato = " & vCdFormatacao & " where dtAnoBAse = 2005"
                    supCreateRecordset(glbSQL, ModoCriacaoPadrao Or ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                End If

                ' Likewise stores the new 'Etiqueta DIRF2005' report number as the 2005 row's
                ' cdEtiqueta.
                glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2005'"
                If Not supCreateRecordset(glbSQL, ModoCriacaoPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    vCdFormatacao = glbSnapShot!cdRelatorio
                    glbSnapShot.Close()

                    glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & vCdFormatacao & " where dtAnoBAse = 2005"
                    supCreateRecordset(glbSQL, ModoCriacaoPadrao Or ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                End If
                glbSnapShot.Close()

                ' The company is marked complete with 100 only when the run was not cancelled, so
                ' a cancelled run repeats the work for this company next time.
                If Not glbRelatorioCancelado Then
                    glbSQL = "Update InstalacaoDirf set InControle = 100 where dtAnoBAse = 2005"
                    supCreateRecordset(glbSQL, ModoCriacaoPadrao Or ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                    FilePrintLine6(1, "28- Controle                    - " & glbSQL)
                End If
' Reached both after a full update and from the InControle = 100 jump, so the company connection
' is closed in either case before moving on.
ultimobanco:
                If Err.Number <> 0 Then
                    GoTo Proximo
                End If
                vDatabaseSistema.Close()
                If glbPlataforma <> ModoEnginePadrao Then
                    vDataBaseODBC.Close()
                End If
' Every skip inside the loop lands here, so the company recordset always advances, which prevents
' an endless loop on a failing company.
Proximo:
                vCadastro.MoveNext()
            Loop
        End If
        ' Restores the GP base handles saved before the loop, so the final update and any later
        ' callers act on the GP base again.
        glbDataBaseEmpresa = vDatabaseGP
        If glbPlataforma <> ModoEnginePadrao Then
            glbDatabaseEmpresaODBC = vDatabaseGPODBC
        End If
        vCadastro.Close()

        ' Marks the GP base's own 2005 row with 100. This is the value the check at the top reads,
        ' so the next call returns at once unless the run was cancelled.
        If Not glbRelatorioCancelado Then
            glbSQL = "Update InstalacaoDirf set InControle = 100 where dtAnoBAse = 2005"
            supCreateRecordset(glbSQL, ModoCriacaoPadrao Or ModoCriacaoForcado, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
            FilePrintLine6(1, "99- Controle                    - " & glbSQL)
        End If
        ' Closes the log file opened before the loop, then removes the progress window created at
        ' the start.
        FileClose6(1)
        Call InstanciaProgressoDestroi()

    End Sub
End Module
