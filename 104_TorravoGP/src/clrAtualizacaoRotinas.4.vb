' Builds a scratch table of the employees that count for the RAIS base year, and opens a second
' company database, optionally loading DIRF topics from it. CriaTabelaValidaRAIS names the table
' from the timer, drops that table's constraints and any existing table with the same name,
' recreates it, and fills it from Funcionario joined to Pessoa, filtered by the selection criteria
' and locAnoBase. AbreEmpresaProcessa checks that the target database exists, opens it over ODBC,
' then, when chkDIRF is checked, lists every topic, selects them all and loads the matching
' DirfTopico rows into snpTopico. Both methods share glbSQL, glbSnapShot and the company database
' handles.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador

    ''' <summary>
    ''' When its value is 1, only employees with InRais = 'S' are copied into the RAIS table.
    ''' </summary>
    Public WithEvents chkRAIS As SUControls.ISUCheckBox
    ''' <summary>
    ''' Filled with "topic.subtopic - description" entries, which are later read back by character
    ''' position.
    ''' </summary>
    Public WithEvents lstSelecao As SUControls.ISUListBox

    Private Sub CriaTabelaValidaRAIS()
        ' A failing drop, create or insert is skipped without an error, so the method always runs
        ' to its end.
        On Error Resume Next

        ' Table name is "Work4" plus the timer formatted to six digits, so a timer of 4521.3 gives
        ' "Work4004521".
        locTabelaValidaRAIS = "Work4" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        Dim locCriterio As String = ""


        ' Finds the objects whose parent is this table, so their names can be dropped as
        ' constraints before the table is dropped.
        glbSQL = "SELECT *"
        glbSQL = glbSQL & " from sysobjects"
        glbSQL = glbSQL & " WHERE parent_obj in"
        glbSQL = glbSQL & " (Select sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysobjects"
        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = '" & locTabelaValidaRAIS & "')"

        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Read, glbPlataforma) Then
            ' With no child objects, the table's index names are used as the constraint names to
            ' drop instead.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                ' Rotina para tirar as Constraint.
                glbSQL = "Select sysindexes.*"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = '" & locTabelaValidaRAIS & "'"

                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Read, glbPlataforma) Then
                    While Not glbSnapShot.EOF
                        glbSQL = "ALTER TABLE " & locTabelaValidaRAIS & " "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot!Name.Value
                        Call supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Exec, glbPlataforma)
                        glbSnapShot.MoveNext()
                    End While
                End If
            Else
                While Not glbSnapShot.EOF
                    glbSQL = "ALTER TABLE " & locTabelaValidaRAIS & " "
                    glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot!Name.Value

                    Call supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Exec, glbPlataforma)
                    glbSnapShot.MoveNext()
                End While
            End If
            ' Closes whichever recordset the branch above left open.
            glbSnapShot.Close()
        End If

        ' Counts the table name first, so that Drop Table only runs when the table exists.
        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where Name = '" & locTabelaValidaRAIS & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Read, glbPlataforma) Then
            Exit Sub
        End If

        If CType(glbSnapShot!Numero.Value, Object) > 0 Then
            glbSQL = "Drop Table " & locTabelaValidaRAIS & ""
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Exec, glbPlataforma)
        End If
        glbSnapShot.Close()

        ' No column list is given in the INSERT below, so these columns must stay in the same
        ' order as its SELECT list.
        glbSQL = "CREATE TABLE " & locTabelaValidaRAIS & " ("
        glbSQL = glbSQL & "cdPessoa float NOT NULL,"
        glbSQL = glbSQL & "cdMatricula float NOT NULL,"
        glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
        glbSQL = glbSQL & "nmFuncionario varchar(30),"
        glbSQL = glbSQL & "cdFilial SMALLINT,"
        glbSQL = glbSQL & "cdLocal SMALLINT,"
        glbSQL = glbSQL & "CdEscalaTrabalho SMALLINT,"
        glbSQL = glbSQL & "cdSindicato SMALLINT,"
        glbSQL = glbSQL & "dtAdmissao DateTime,"
        glbSQL = glbSQL & "dtRescisao DateTime,"
        glbSQL = glbSQL & "dtCalcRescisao DateTime,"
        glbSQL = glbSQL & "dtReintegracao DateTime,"
        glbSQL = glbSQL & "cdVinculoEmpregaticio SMALLINT,"
        glbSQL = glbSQL & "inSituacaoFuncional SMALLINT,"
        glbSQL = glbSQL & "tpPagamento varchar(1))"

        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Exec, glbPlataforma)

        glbSQL = "INSERT INTO " & locTabelaValidaRAIS & " SELECT"
        glbSQL = glbSQL & " Funcionario.cdPessoa,"
        glbSQL = glbSQL & " Funcionario.cdMatricula,"
        glbSQL = glbSQL & " Funcionario.sqContrato,"
        glbSQL = glbSQL & " Pessoa.nmFuncionario,"
        glbSQL = glbSQL & " Funcionario.cdFilial,"
        glbSQL = glbSQL & " Funcionario.cdLocal,"
        glbSQL = glbSQL & " Funcionario.CdEscalaTrabalho,"
        glbSQL = glbSQL & " Funcionario.cdSindicato,"
        glbSQL = glbSQL & " Funcionario.dtAdmissao,"
        glbSQL = glbSQL & " Funcionario.dtRescisao,"
        glbSQL = glbSQL & " Funcionario.dtCalcRescisao,"
        glbSQL = glbSQL & " Funcionario.dtReintegracao,"
        glbSQL = glbSQL & " Funcionario.cdVinculoEmpregaticio,"
        glbSQL = glbSQL & " Funcionario.inSituacaoFuncional,"
        glbSQL = glbSQL & " Funcionario.tpPagamento"
        glbSQL = glbSQL & " FROM Funcionario, Pessoa Where "

        ' Forces dismissed employees through the selection filter; the year conditions below then
        ' decide which of them stay.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        locCriterio = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        ' Removes the first four characters of the criterion so it can follow the "Where" written
        ' above.
        locCriterio = Mid(locCriterio, 5)
        glbSQL = glbSQL & locCriterio
        ' With base year N, an employee admitted in N-1 and dismissed in N is kept, while one
        ' dismissed in N-1 is dropped. Anyone admitted after N is also excluded.
        glbSQL = glbSQL & " and (Funcionario.dtRescisao is null"
        glbSQL = glbSQL & "  or (year(Funcionario.dtRescisao) >= " & locAnoBase & "))"
        glbSQL = glbSQL & " and (year(Funcionario.DtAdmissao) <= " & locAnoBase & ")"
        ' Implicit join; without it every employee would be paired with every person.
        glbSQL = glbSQL & " and (Pessoa.cdPessoa = Funcionario.cdPessoa)"

        If chkRAIS.Value = 1 Then
            glbSQL = glbSQL & " and (Funcionario.InRais = 'S')"
        End If

        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Exec, glbPlataforma)
    End Sub
    Private Sub AbreEmpresaProcessa()
        ' Clears any earlier error before errors start being ignored.
        Err.Number = 0

        On Error Resume Next
        ' snpTopico is queried again at the end, so the recordset from a previous run is closed
        ' first.
        If chkDIRF.Value = 1 Then
            snpTopico.Close()
        End If

        ' Set to -1 below when the target database is not found, so callers can tell.
        locErroAcesso = 0

        glbItemSelect = TraduzBancoDadosINI(LoccdEmpresaOutra, "")

        ' Matches the name without regard to case, and doubles single quotes so the name cannot
        ' break the literal.
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(CStr(glbItemSelect), "'", "''")) & "'"

        Dim rsTemEmpresa As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, glbSnapshot_Read, glbPlataforma, rsTemEmpresa) Then
            Exit Sub
        End If
        ' Database missing: the current company database is closed and the error flag is set.
        If rsTemEmpresa.EOF Then
            rsTemEmpresa.Close()
            glbDataBaseEmpresa.Close()
            locErroAcesso = -1
            Exit Sub
        End If
        rsTemEmpresa.Close()

        glbWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
        ' On a failed connection the method leaves before the timeout is set and before the DIRF
        ' list is built.
        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", glbDatabaseEmpresaODBC) Then

            Exit Sub
        End If
        ' Zero removes the query time limit for this connection.
        glbDatabaseEmpresaODBC.QueryTimeout = 0
        ' Hands the new connection to the DIRF generation controller when funGeracaoDirfAberta
        ' returns true.
        If funGeracaoDirfAberta() Then
            frmGeracaoDirf.Controlador.glfDataBaseEmpresaAuxODBC = glbDatabaseEmpresaODBC
        End If


        Abre_DataBaseFilter()

        If chkDIRF.Value = 1 Then
            ' The list is rebuilt on every call.
            lstSelecao.Clear()

            ' Finds the distinct topic and subtopic pairs that have verbs linked in the base year,
            ' together with their descriptions.
            glbSQL = "SELECT Distinct DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdSubTopico, DirfTopico.dsTopico"
            glbSQL = glbSQL & " FROM DirfVerbaTopico"
            glbSQL = glbSQL & " INNER JOIN DirfTopico ON (DirfVerbaTopico.cdSubTopico = DirfTopico.cdSubTopico) "
            glbSQL = glbSQL & " AND (DirfVerbaTopico.cdTopico  = DirfTopico.cdTopico) AND (DirfVerbaTopico.dtAnoBase = DirfTopico.dtAnoBase)"
            glbSQL = glbSQL & " WHERE DirfVerbaTopico.DTANOBASE = " & locAnoBase
            glbSQL = glbSQL & " ORDER BY DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdSubTopico"

            Dim rsDirfVerbaTopico As DAORecordset

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Read, glbPlataforma, rsDirfVerbaTopico) Then
                Exit Sub
            End If
            If Not rsDirfVerbaTopico.EOF Then
                While Not rsDirfVerbaTopico.EOF
                    ' The parse below reads character 1 as the topic and characters 3-4 as the
                    ' subtopic, so a one-digit topic is assumed.
                    lstSelecao.AddItem(CType(rsDirfVerbaTopico!cdTopico.Value, Object) & "." & CType(rsDirfVerbaTopico!cdSubTopico.Value, Object) & " - " & rsDirfVerbaTopico!DsTopico.Value, -1)
                    rsDirfVerbaTopico.MoveNext()
                End While
            End If
            rsDirfVerbaTopico.Close()
            ' Every entry starts selected.
            For x = 0 To lstSelecao.ListCount - 1
                lstSelecao.Selected(x) = True
            Next x

            glbSQL = "SELECT Distinct * FROM DirfTopico"
            glbSQL = glbSQL & " WHERE dtAnoBase = " & locAnoBase
            glbSQL = glbSQL & " AND   cdsubTopico > 0"
            ' glbParametro marks whether a term has already been written, so later terms get "OR"
            ' before them. For example, entries "1.01 - a" and "2.03 - b" give AND ((cdTopico = 1
            ' AND cdsubTopico = 1) OR (cdTopico = 2 AND cdsubTopico = 3)).
            If lstSelecao.ListCount > 0 Then
                glbSQL = glbSQL & " AND   ((cdTopico = "
                glbParametro = False
                For locCount1 = 0 To lstSelecao.ListCount - 1
                    If CType(glbParametro, Object) Then
                        glbSQL = glbSQL & "  OR   (cdTopico = "
                    End If
                    glbSQL = glbSQL & CType(CType(Mid(lstSelecao.List(locCount1), 1, 1), Object), Short)
                    glbSQL = glbSQL & " AND   cdsubTopico = " & CType(CType(Mid(lstSelecao.List(locCount1), 3, 2), Object), Short)

                    glbSQL = glbSQL & ")"
                    glbParametro = True
                Next
                ' Closes the outer parenthesis that groups the OR terms.
                glbSQL = glbSQL & ")"
            End If
            glbSQL = glbSQL & " ORDER BY cdTopico, cdsubTopico"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbSnapshot_Read, glbPlataforma, snpTopico) Then
                ' Restores the normal mouse pointer before leaving after a failed query.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' An empty result shows a message and sets locErroTopicoAgrupada; snpTopico is left
            ' open for later use.
            If snpTopico.EOF Then
                Call supSMsgBox("Falta cadastrar os tópicos na parametrização do Comprovante das Empresas Agrupadas. Para instalar execute o programa Especial 15-Instalação RAIS/DIRF.", 48)
                locErroTopicoAgrupada = True
            End If

        End If
    End Sub
End Class
