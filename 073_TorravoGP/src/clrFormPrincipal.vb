' Runs maintenance routines against the company database through supCreateRecordset, each building
' SQL text in glbSQL or a local string and using the global connection settings. Some apply fixed
' corrections to vacation concession periods or job-type codes. One removes duplicate rows from
' any table by staging them in a WorkTabela table. Another reads the SQL Server catalog and writes
' ALTER TABLE commands to a text file. The longer routines wrap their work in
' InstanciaProgressoCria and InstanciaProgressoDestroi.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrFormPrincipal
    Inherits SULibrary.SUControlador

    Dim LocPriVez As Short
    Dim LocFichaFinanceira() As typFichaFinanceira_Private
    Dim LocCancela As Short
    Dim glfHistorico As clsHistorico

    Friend WithEvents pnlExecucao As SUControls.SUSSPanel

    ''' <summary>
    ''' Only records the cancel request in LocCancela; True stored in a Short becomes -1.
    ''' </summary>
    Public Sub cmdCancela_Click()
        Try
            LocCancela = True
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites the start of one stored concession period for the employee with matricula 6157,
    ''' selecting the row by its current start date.
    ''' </summary>
    Public Sub AcertaPeriodoFerias()
        glbSQL = "Update PeriodoConcessao set dtInicioPeriodo = '06/04/2004' "
        glbSQL = glbSQL & " where cdmatricula = 6157"
        glbSQL = glbSQL & " and  dtInicioPeriodo = '01/10/2004'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Marks concession periods starting on the given date as paid through payroll and clears
    ''' dtPagamento; only when that update reports success does it delete the matching
    ''' Periodo13SParcelas rows with InParcela 'F'.
    ''' </summary>
    Public Sub AcertoFerias()
        glbSQL = "Update PeriodoConcessao set dtPgtoFolha = '12/01/2005', dtPagamento = null, inPagtoFolha = 'S', inPgto13Salario = 'N'"
        glbSQL = glbSQL & " where dtInicioConcessao = '12/19/2005'"

        ' (Not result) = 0 holds when the call returns True, since Not True is False and False
        ' equals 0; the same test gates each later step in this class.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma)) = 0 Then
            glbSQL = "Delete * from Periodo13SParcelas "
            glbSQL = glbSQL & " where dtParcela = '12/19/2005'"
            glbSQL = glbSQL & " and InParcela = 'F'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma) Then

            End If
        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then maps employment-bond codes to job-type codes in one transaction:
    ''' 1, 4 and 15 become 20; 3 and 16 become 21; 9 becomes 22; 14 becomes 23.
    ''' </summary>
    Private Sub AtualizaTipoEmprego()


        If supFMsgBox("Confirma Atualização do Tipo de Emprego dos Servidores?", vbQuestion + vbYesNo, 0) = vbYes Then
            InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Tipo de Emprego", "", "", "", False)
            supBeginTrans()
            glbSQL = "Update Funcionario set cdTipoCargoEmprego = 20 "
            glbSQL = glbSQL & " where cdVinculoEmpregaticio in(1,4,15)"
            ' A failed update rolls back the earlier updates and exits before the commit, so the
            ' four mappings are applied together or not at all.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If

            glbSQL = "Update Funcionario set cdTipoCargoEmprego = 21 "
            glbSQL = glbSQL & " where cdVinculoEmpregaticio in(3,16)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If

            glbSQL = "Update Funcionario set cdTipoCargoEmprego = 22 "
            glbSQL = glbSQL & " where cdVinculoEmpregaticio = 9"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If

            glbSQL = "Update Funcionario set cdTipoCargoEmprego = 23 "
            glbSQL = glbSQL & " where cdVinculoEmpregaticio = 14"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If

            supCommitTrans()

            InstanciaProgressoDestroi()
        End If


    End Sub

    ''' <summary>
    ''' Keeps one row per key in PTabela. Rows whose key occurs more than once are copied into
    ''' WorkTabela and deleted from PTabela, then one copy per distinct key is reinserted and
    ''' WorkTabela is dropped. PCamposChave must be a comma-terminated field list such as
    ''' "cdA,cdB,".
    ''' </summary>
    Public Sub ExcluiRegistrosDuplos(PTabela As Object, PCamposChave As Object)
        ' PTabela      - Nome da Tabela
        ' PCamposChave - Campos chave da tabela.

        Dim locPos As Short, locCodigo As String
        Dim LocPrincipal As String
        Dim Comando As String
        Dim Campos() As String
        Dim LocCampoChave As String
        Dim LocValor As Object
        Dim locFirst As Boolean

        'Teste se Campos Chave difere de Nulo.
        If Trim$(PCamposChave) = "," Then
            Exit Sub
        End If

        locCodigo = PCamposChave
        LocPrincipal = ""
        ' Drops the trailing comma, giving "cdA,cdB" for the select list and group by.
        LocCampoChave = Mid$(PCamposChave, 1, Len6(PCamposChave) - 1)

        Comando = ""
        LocValor = Nothing


        'Dimensiona Array de Campos
        ReDim Campos(0)

        'Procura por Campos Chave
        Do While InStr(locCodigo, ",") <> 0
            'Divide campo da Lista.
            LocPrincipal = Mid$(locCodigo, 1, InStr(locCodigo, ",") - 1)

            'Retirando Campo da Lista.
            locCodigo = Mid$(locCodigo, InStr(locCodigo, ",") + 1)

            'Redimensiona o Array Campos.
            ReDim Preserve Campos(UBound6(Campos, 1) + 1)

            'Coloca Nome do Campo no ArrayCampos
            Campos(UBound6(Campos, 1)) = LocPrincipal

        Loop
        'Monta Comando
        Comando = "Select *  into WorkTabela "
        Comando = Comando & " from " & PTabela
        ' The correlated subquery matches every key field of the outer row, so its one group
        ' counts the rows sharing that key; the row is copied only when that count exceeds one.
        Comando = Comando & " where exists( Select " & LocCampoChave & ",count(*)"
        Comando = Comando & " from " & PTabela & " as F1 "
        Comando = Comando & " where F1." & Campos(1) & " = " & PTabela & "." & Campos(1)
        If UBound6(Campos, 1) > 1 Then
            For locPos = 2 To UBound6(Campos, 1)
                Comando = Comando & " and F1." & Campos(locPos) & " = " & PTabela & "." & Campos(locPos)
            Next
        End If
        Comando = Comando & " group by " & LocCampoChave
        Comando = Comando & " having count(*) > 1) "

        If (Not supCreateRecordset(Comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma)) = 0 Then
            ' Removes every duplicated row, including the one that will survive; the survivors are
            ' restored from WorkTabela next.
            Comando = "Delete * from " & PTabela
            Comando = Comando & " where exists(Select * from WorkTabela "
            Comando = Comando & " where WorkTabela." & Campos(1) & " = " & PTabela & "." & Campos(1)
            If UBound6(Campos, 1) > 1 Then
                For locPos = 2 To UBound6(Campos, 1)
                    Comando = Comando & " and WorkTabela." & Campos(locPos) & " = " & PTabela & "." & Campos(locPos)
                Next
            End If
            Comando = Comando & ")"

            If (Not supCreateRecordset(Comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma)) = 0 Then
                ' Yields one row per duplicated key, and each row drives a single insert of the
                ' first matching WorkTabela row.
                Comando = "Select distinct " & LocCampoChave & " from WorkTabela"

                If (Not supCreateRecordset(Comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tposupadodireto, glbPlataforma)) = 0 Then

                    Do While Not glbSnapShot.EOF

                        Comando = "Insert into " & PTabela & " Select top 1 * from WorkTabela"
                        locFirst = False
                        For locPos = 1 To UBound6(Campos, 1)
                            If locFirst = False Then
                                Comando = Comando & " where " & Campos(locPos) & " = "
                                locFirst = True
                            Else
                                Comando = Comando & " and " & Campos(locPos) & " = "
                            End If

                            LocValor = glbSnapShot(Campos(locPos)).Value

                            'Testa Tipo do Campo
                            If IsNumeric6(LocValor) Then
                                Comando = Comando & LocValor
                            Else
                                If IsDate6(LocValor) Then
                                    Comando = Comando & "#" & Format6(LocValor, "mm/dd/yyyy", 0, 0) & "#"
                                Else
                                    Comando = Comando & "'" & Replace(LocValor & "", "'", "''") & "'"
                                End If
                            End If
                        Next
                        ' A failed insert exits at once, so the remaining keys are not restored
                        ' and WorkTabela stays in place.
                        If Not supCreateRecordset(Comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma) Then
                            Exit Sub
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
                    Comando = "Drop Table WorkTabela"
                    If Not supCreateRecordset(Comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TposupDireto, glbPlataforma) Then

                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads every user table from sysobjects by name. For each one with a clustered index (indid
    ''' 1), it writes to file number 5 a line assigning an ALTER TABLE ... PRIMARY KEY CLUSTERED
    ''' command to GlbSql, followed by a line ExecutaSQL.
    ''' </summary>
    Public Sub GeraComandoSqlIndices()
        glbSQL = "Select * from sysobjects where xtype = 'U' Order by Name"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tposupadodireto, glbPlataforma, snpWork1) Then
        End If

        FileOpen6(5, "c:\gpvb6\lista.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        Do While Not snpWork1.EOF
            ' The progress window is recreated for each table and shows its name; DoEvents6 lets
            ' the form repaint between tables.
            InstanciaProgressoCria("Aguarde...", 0, False, snpWork1("Name").Value, "", "", "", False)
            DoEvents6()

            glbSQL = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
            glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
            glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
            glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
            glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
            glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
            glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
            glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & snpWork1("Name").Value & "'"
            glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
            glbSQL = glbSQL & " and sysindexes.indid = 1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tposupadodireto, glbPlataforma, snpWork) Then
            End If
            glbParametro = ""
            ' Collects the index key columns as a comma-terminated list, e.g. "colA,colB,", and
            ' sets the constraint name to Idx_ plus the Name value of the last row read.
            Do While Not snpWork.EOF
                glbParametro = glbParametro & snpWork("Campo").Value & ","
                glbParametro1 = "Idx_" & snpWork("Name").Value
                snpWork.MoveNext()
            Loop
            snpWork.Close()

            ' A table without a clustered index leaves the list empty and produces no output.
            If glbParametro <> "" Then
                ' Chr(34) wraps the command in double quotes, so the written line is source text,
                ' e.g. GlbSql =" ALTER TABLE T WITH NOCHECK ADD CONSTRAINT [Idx_X] PRIMARY KEY
                ' CLUSTERED (colA,colB)"; Mid$ strips the trailing comma.
                glbSQL = " GlbSql =" & Chr(34) & " ALTER TABLE " & snpWork1("Name").Value & " WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT [" & glbParametro1 & "] PRIMARY KEY CLUSTERED (" & Mid$(glbParametro, 1, Len(glbParametro) - 1) & ")" & Chr(34)
                FilePrintLine6(5, glbSQL)
                FilePrintLine6(5, "ExecutaSQL")
            End If
            snpWork1.MoveNext()
        Loop

        snpWork1.Close()


        InstanciaProgressoDestroi()

        ' File 5 was opened for output, so each run replaces the earlier list, and it is closed
        ' only after every table has been processed.
        FileClose6(5)


    End Sub

End Class
