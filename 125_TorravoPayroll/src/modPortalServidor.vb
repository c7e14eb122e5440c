' Keeps three SQL Server views for the portal current by deciding, on each run, whether each view
' must be dropped and recreated, and then rebuilding it as a UNION with one SELECT per company
' database. The public function first checks two objects through AuditaBaseDados_AuditaDB and then
' calls the three private builders in a fixed order. Each builder reads its company list from
' GPview_eSocial_Empresa, creating that view through Cria_Visao_eSocial when it is missing. A
' builder rebuilds when its caller forces it, or when the stored view text no longer names every
' company database and expected column, or still names a company that has left the list. All
' queries go through supCreateRecordset, and the builders share the globals glbSQL and
' glbSnapShot.
Option Explicit On
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Module modPortalServidor
    ''' <summary>
    ''' When either audit call returns False, the ByRef flag is cleared and the function returns
    ''' False, so the caller knows nothing was rebuilt. Otherwise all three builders run and the
    ''' result is True whatever they did, because the builders return nothing and report problems
    ''' only through message boxes or early exits.
    ''' </summary>
    Public Function Cria_Visao_PortalServidor(ByRef parRecriar As Boolean) As Boolean
        ' This flag is never assigned in this function, so it keeps its default of False. The
        ' income-statement view is therefore rebuilt only when its own checks on the stored
        ' definition ask for it.
        Dim lRecriarComprovante As Boolean
        If Not AuditaBaseDados_AuditaDB("GPG", "RolEmpresas", "nmFisicoDB", " ", 0) Then
            parRecriar = False
            Return False
        End If
        If Not AuditaBaseDados_AuditaDB("GP", "PORTAL_CONTRACHEQUELIBERA", " ", " ", 0) Then
            parRecriar = False
            Return False
        End If
        ' Both payslip builders receive the caller's flag, so a True value forces both views to be
        ' dropped and recreated without any inspection. The two calls do not depend on each
        ' other's results.
        zzzzcria_Visao_PortalServidor_Portal_Contracheque_Filtros(parRecriar)
        zzzzcria_Visao_PortalServidor_Portal_Contracheque_Listar(parRecriar)
        zzzzcria_Visao_PortalServidor_Portal_Comprovante_Rendimentos_Filtros(lRecriarComprovante)
        Return True
    End Function
    ''' <summary>
    ''' Builds GPView_Portal_Contracheque_Filtros: distinct rows of company code, matricula,
    ''' contract, CPF, person code, competence date with its year and month, calculation type,
    ''' sqHabilitacao and nrInscricao. It keeps only entries whose competence and calculation type
    ''' are released in Portal_ContraChequeLibera.
    ''' </summary>
    Private Sub zzzzcria_Visao_PortalServidor_Portal_Contracheque_Filtros(ByVal parRecriar As Boolean)
        ' FL_Recriar starts False and any check below may set it. If it is still False when the
        ' checks end, the method exits before anything is dropped.
        Dim FL_Recriar As Boolean
        Dim rsEmpresa As DAORecordset
        Dim rsDefinicaoAtual As DAORecordset
        Dim rsDataBase As DAORecordset
        Dim DataBase As String = ""
        Dim ComandoSQL As String = ""
        Dim Empresa_Atual As Int16
        Dim NumeroRegistros As Int16
        ' Holds the stored view text as Object, so a NULL definition coming back from
        ' sys.sql_modules can be detected with IsNull instead of failing on a string conversion.
        Dim lDefinition As Object = Nothing

        ' Makes sure the company list view exists before it is read. If the lookup query fails or
        ' finds no such view, Cria_Visao_eSocial(True) builds it. Calls made without a recordset
        ' argument are read back through glbSnapShot.
        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= '" & "GPview_eSocial_Empresa" & "' AND TABLE_TYPE = 'VIEW'"
        If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            Cria_Visao_eSocial(True)
        Else
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Cria_Visao_eSocial(True)
            End If
        End If
        ComandoSQL = "SELECT * FROM GPview_eSocial_Empresa"
        ' rsEmpresa drives both the staleness checks and the body of the new view. If it cannot be
        ' opened or holds no company, the method ends and the existing view is left as it is.
        If Not supCreateRecordset(ComandoSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsEmpresa) Then
            Exit Sub
        Else
            If rsEmpresa.EOF Then
                rsEmpresa.Close()
                Exit Sub
            Else
                ' A True argument skips every inspection and goes straight to the rebuild.
                If parRecriar Then
                    FL_Recriar = True
                Else
                    lDefinition = ""
                    ' Reads the current text of the view from sys.sql_modules joined to
                    ' sys.objects. A view that does not exist yields no row, and the Else branch
                    ' below then sets FL_Recriar.
                    ComandoSQL = "Select m.definition" & vbCrLf
                    ComandoSQL &= "                    From sys.sql_modules m" & vbCrLf
                    ComandoSQL &= "                    Join sys.objects o ON m.object_id=o.object_id" & vbCrLf
                    ComandoSQL &= "                    Join sys.schemas s ON o.schema_id=s.schema_id" & vbCrLf
                    ComandoSQL &= "                    Where o.type ='V'" & vbCrLf
                    ComandoSQL &= "                    And o.name = '" & "GPView_Portal_Contracheque_Filtros" & "'"
                    If supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDefinicaoAtual) Then
                        If Not rsDefinicaoAtual.EOF Then
                            lDefinition = rsDefinicaoAtual("definition").Value
                            If IsNull(lDefinition) Then
                                FL_Recriar = True
                            Else
                                ' Walks every company and requires the stored text, compared in
                                ' upper case, to contain that company's database name followed by
                                ' ".dbo" plus every output column name. For example, a company
                                ' whose nmFisicoDB is FOLHA2 forces a rebuild if "FOLHA2.DBO" is
                                ' absent. The final test also rebuilds when the text contains
                                ' "sqHabilitacao = FF", which the body built below never emits.
                                While Not rsEmpresa.EOF
                                    DataBase = rsEmpresa("nmFisicoDB").Value
                                    If InStr(UCase(lDefinition), UCase(DataBase & ".dbo")) = 0 Or InStr(UCase(lDefinition), UCase("cdEmpresa")) = 0 Or InStr(UCase(lDefinition), UCase("CdMatricula")) = 0 Or InStr(UCase(lDefinition), UCase("NrCPF")) = 0 Or InStr(UCase(lDefinition), UCase("CdPessoa")) = 0 Or InStr(UCase(lDefinition), UCase("SqContrato")) = 0 Or InStr(UCase(lDefinition), UCase("dtCompetencia")) = 0 Or InStr(UCase(lDefinition), UCase("tpCalculo")) = 0 Or InStr(UCase(lDefinition), UCase("AnoCompetencia")) = 0 Or InStr(UCase(lDefinition), UCase("MesCompetencia")) = 0 Or InStr(UCase(lDefinition), UCase("sqHabilitacao")) = 0 Or InStr(UCase(lDefinition), UCase("nrInscricao")) = 0 Or InStr(UCase(lDefinition), UCase("sqHabilitacao = FF")) <> 0 Then
                                        FL_Recriar = True
                                        Exit While
                                    End If
                                    rsEmpresa.MoveNext()
                                End While
                            End If
                            ' Rewinds the company recordset after the scan, so the build loop
                            ' starts from the first company and not from wherever the scan stopped
                            ' with Exit While.
                            rsEmpresa.MoveFirst()
                        Else
                            FL_Recriar = True
                        End If
                        rsDefinicaoAtual.Close()
                    Else
                        FL_Recriar = True
                    End If
                    ' The second check lists the companies in rolempresas that are missing from
                    ' GPview_eSocial_Empresa, with their codes zero-padded to four digits. For
                    ' example, cdEmpresa 12 becomes "0012".
                    ComandoSQL = "Select format(cdEmpresa, '0000') as cdempresa  from rolempresas"
                    ComandoSQL += " where cdempresa not in (select cdempresa from GPview_eSocial_Empresa) "
                    ' If this query fails, control jumps to Montar and the method ends without a
                    ' rebuild, even when the first check had already set FL_Recriar.
                    If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                        GoTo Montar
                    End If
                    If Not glbSnapShot.EOF Then
                        ComandoSQL = "Select m.definition" & vbCrLf
                        ComandoSQL &= "                    From sys.sql_modules m" & vbCrLf
                        ComandoSQL &= "                    Join sys.objects o ON m.object_id=o.object_id" & vbCrLf
                        ComandoSQL &= "                    Join sys.schemas s ON o.schema_id=s.schema_id" & vbCrLf
                        ComandoSQL &= "                    Where o.type ='V'" & vbCrLf
                        ComandoSQL &= "                    And o.name = '" & "GPView_Portal_Contracheque_Filtros" & "'"
                        If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDefinicaoAtual) Then
                            GoTo Montar
                        End If
                        If Not rsDefinicaoAtual.EOF Then
                            lDefinition = rsDefinicaoAtual("definition").Value
                            If IsNull(lDefinition) Then
                                FL_Recriar = True
                            Else
                                While Not glbSnapShot.EOF
                                    ' A company that has left the list but is still referenced
                                    ' forces a rebuild. With the code "0012", the upper-cased text
                                    ' is searched for "GP0012".
                                    If InStr(UCase(lDefinition), UCase("GP" & glbSnapShot("cdEmpresa").Value)) > 0 Then
                                        FL_Recriar = True
                                        Exit While
                                    End If
                                    glbSnapShot.MoveNext()
                                End While
                            End If
                        End If
                    End If
                End If
                ' Reaching this point with FL_Recriar still False means every check passed, so the
                ' current view is kept and the company recordset is closed.
                If Not FL_Recriar Then
                    rsEmpresa.Close()
                    Exit Sub
                End If
            End If
        End If
        ' If an object with the view's name exists but is not a view, it is dropped first, because
        ' CREATE VIEW would otherwise clash with that name.
        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= '" & "GPView_Portal_Contracheque_Filtros" & "' AND TABLE_TYPE <> 'VIEW'"
        If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                glbSQL = "DROP TABLE " & "GPView_Portal_Contracheque_Filtros"
                If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                End If
            End If
            glbSnapShot.Close()
        End If
        ' The outcome of DROP VIEW is ignored, so a first build, where no view exists yet, still
        ' goes on to CREATE VIEW.
        ComandoSQL = "DROP VIEW " & "GPView_Portal_Contracheque_Filtros"
        If supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If
        ' The statement starts with this header. After the loop, its text is compared with the
        ' same header to learn whether any company contributed a SELECT.
        ComandoSQL = "CREATE VIEW " & "GPView_Portal_Contracheque_Filtros" & " AS "
        NumeroRegistros = 0
        While Not rsEmpresa.EOF
            Empresa_Atual = rsEmpresa("cdEmpresa").Value
            DataBase = rsEmpresa("nmFisicoDB").Value
            ' A company contributes a SELECT only if its physical database exists on the server.
            ' The name is matched with LIKE after doubling any single quote, so a quote in the
            ' name cannot end the literal.
            glbSQL = "Select * from master.dbo.sysdatabases where name like '" & Replace(DataBase, "'", "''") & "'"
            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDataBase) Then
                If Not rsDataBase.EOF Then
                    ' NumeroRegistros counts the branches already emitted. It is compared with the
                    ' company row count to decide whether a UNION follows.
                    NumeroRegistros += 1
                    ComandoSQL &= " SELECT DISTINCT "
                    ' Every alias carries the company code so each UNION branch has its own names;
                    ' company 3, for example, yields FF3, PES3 and EMP3. The code itself is
                    ' emitted as a literal CdEmpresa column.
                    ComandoSQL &= CStr(Empresa_Atual) & " AS CdEmpresa, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".CdMatricula, "
                    ComandoSQL &= " PES" & CStr(Empresa_Atual) & ".NrCPF, "
                    ComandoSQL &= " PES" & CStr(Empresa_Atual) & ".CdPessoa, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".SqContrato,"
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".dtCompetencia, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".tpCalculo, "
                    ComandoSQL &= " YEAR(FF" & CStr(Empresa_Atual) & ".dtCompetencia) AS AnoCompetencia, "
                    ComandoSQL &= " MONTH(FF" & CStr(Empresa_Atual) & ".DtCompetencia) As MesCompetencia, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".sqHabilitacao, "
                    ComandoSQL &= " EMP" & CStr(Empresa_Atual) & ".nrInscricao"
                    ComandoSQL &= " From "
                    ' Each table is prefixed with the company database name, as in
                    ' FOLHA2.dbo.FICHAFINANCEIRA, so a single view in the current database reads
                    ' every company's data.
                    ComandoSQL &= DataBase & ".dbo.FICHAFINANCEIRA FF" & CStr(Empresa_Atual)
                    ' Only rows released with inAcesso = 'S' for the same calculation type and
                    ' competence date, and with sqHabilitacao of at least 1, survive this join.
                    ComandoSQL &= "     inner join " & DataBase & ".dbo.Portal_ContraChequeLibera PCCL" & CStr(Empresa_Atual) & " ON (PCCL" & CStr(Empresa_Atual) & ".inAcesso = 'S' "
                    ComandoSQL &= " AND FF" & CStr(Empresa_Atual) & ".tpCalculo = PCCL" & CStr(Empresa_Atual) & ".tpCalculo "
                    ComandoSQL &= " AND PCCL" & CStr(Empresa_Atual) & ".dtCompetencia = FF" & CStr(Empresa_Atual) & ".dtCompetencia "
                    ComandoSQL &= " AND FF" & CStr(Empresa_Atual) & ".sqHabilitacao >= 1) "
                    ' The header join on matricula, contract and competence date keeps only
                    ' entries that have a header row. The following joins add the employee's
                    ' person code and CPF, and the company's nrInscricao.
                    ComandoSQL &= "     inner join " & DataBase & ".dbo.FICHAFINANCEIRAHEADER FFH" & CStr(Empresa_Atual) & " ON (FFH" & CStr(Empresa_Atual) & ".CdMatricula = FF" & CStr(Empresa_Atual) & ".CdMatricula"
                    ComandoSQL &= " AND FFH" & CStr(Empresa_Atual) & ".SqContrato = FF" & CStr(Empresa_Atual) & ".SqContrato "
                    ComandoSQL &= " AND FFH" & CStr(Empresa_Atual) & ".dtCompetencia = FF" & CStr(Empresa_Atual) & ".dtCompetencia) "
                    ComandoSQL &= "     inner join " & DataBase & ".dbo.FUNCIONARIO FUN" & CStr(Empresa_Atual) & " ON (FUN" & CStr(Empresa_Atual) & ".cdMatricula = FF" & CStr(Empresa_Atual) & ".cdMatricula "
                    ComandoSQL &= " AND FUN" & CStr(Empresa_Atual) & ".SqContrato = FF" & CStr(Empresa_Atual) & ".SqContrato)"
                    ComandoSQL &= "     inner join " & DataBase & ".dbo.PESSOA PES" & CStr(Empresa_Atual) & " ON (PES" & CStr(Empresa_Atual) & ".CdPessoa = FUN" & CStr(Empresa_Atual) & ".CdPessoa)"
                    ComandoSQL &= " INNER JOIN " & DataBase & ".dbo.EMPRESA EMP" & CStr(Empresa_Atual) & " ON EMP" & CStr(Empresa_Atual) & ".Cdempresa =  " & CStr(Empresa_Atual)
                    ' With three companies whose databases all exist, UNION is appended after the
                    ' first and second branches but not after the third, because only then does
                    ' NumeroRegistros equal RecordCount.
                    If rsEmpresa.RecordCount <> NumeroRegistros Then
                        ComandoSQL &= " UNION "
                    End If
                End If
                rsDataBase.Close()
            End If
            rsEmpresa.MoveNext()
        End While
        rsEmpresa.Close()
        ' If no company database was found, the statement is still the bare header and nothing
        ' runs. The view dropped above then stays absent until a later run rebuilds it.
        If ComandoSQL <> "CREATE VIEW " & "GPView_Portal_Contracheque_Filtros" & " AS " Then
            If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                ' A failed creation is shown to the user together with the last error text, and
                ' the method then ends without retrying.
                supSMsgBox("Ocorreu problema ao criar a relação de filtros de parametrização do contracheque para o Portal do Servidor." & vbCr & ErrorToString(), 48)
                GoTo Montar
            End If
        End If
' Common exit for the queries in the second check that failed to open and for a failed CREATE
' VIEW.
Montar:
    End Sub
    ''' <summary>
    ''' Builds GPView_Portal_Contracheque_Listar with the same decision flow as the filter view. Its
    ''' columns add the payment date, the calculation type description and the concession period
    ''' start and end dates, and drop the year and month columns.
    ''' </summary>
    Private Sub zzzzcria_Visao_PortalServidor_Portal_Contracheque_Listar(ByVal parRecriar As Boolean)
        Dim FL_Recriar As Boolean
        Dim rsEmpresa As DAORecordset
        Dim rsDefinicaoAtual As DAORecordset
        Dim rsDataBase As DAORecordset
        Dim DataBase As String = ""
        Dim ComandoSQL As String = ""
        Dim Empresa_Atual As Int16
        Dim NumeroRegistros As Int16
        Dim lDefinition As Object = Nothing

        ' Same guard as the filter builder: GPview_eSocial_Empresa is created before it is read if
        ' it is missing or the lookup fails.
        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= '" & "GPview_eSocial_Empresa" & "' AND TABLE_TYPE = 'VIEW'"
        If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            Cria_Visao_eSocial(True)
        Else
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Cria_Visao_eSocial(True)
            End If
        End If
        ComandoSQL = "SELECT * FROM GPview_eSocial_Empresa"
        ' If the company list cannot be opened or is empty, the method ends and the current view
        ' is kept.
        If Not supCreateRecordset(ComandoSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsEmpresa) Then
            Exit Sub
        Else
            If rsEmpresa.EOF Then
                rsEmpresa.Close()
                Exit Sub
            Else
                ' A True argument from Cria_Visao_PortalServidor skips the inspection.
                If parRecriar Then
                    FL_Recriar = True
                Else
                    lDefinition = ""
                    ComandoSQL = "Select m.definition" & vbCrLf
                    ComandoSQL &= "                    From sys.sql_modules m" & vbCrLf
                    ComandoSQL &= "                    Join sys.objects o ON m.object_id=o.object_id" & vbCrLf
                    ComandoSQL &= "                    Join sys.schemas s ON o.schema_id=s.schema_id" & vbCrLf
                    ComandoSQL &= "                    Where o.type ='V'" & vbCrLf
                    ' Looks up this view's own stored text. A missing view produces no row, and
                    ' the Else branch below then forces the rebuild.
                    ComandoSQL &= "                    And o.name = '" & "GPView_Portal_Contracheque_Listar" & "'"
                    If supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDefinicaoAtual) Then
                        If Not rsDefinicaoAtual.EOF Then
                            lDefinition = rsDefinicaoAtual("definition").Value
                            If IsNull(lDefinition) Then
                                FL_Recriar = True
                            Else
                                While Not rsEmpresa.EOF
                                    DataBase = rsEmpresa("nmFisicoDB").Value
                                    ' Same per-company test as the filter view, using this view's
                                    ' columns, including dtPagamento, dsTipoCalculo and both
                                    ' concession dates. There is no "sqHabilitacao = FF" test
                                    ' here.
                                    If InStr(UCase(lDefinition), UCase(DataBase & ".dbo")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("CdMatricula")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("SqContrato")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("NrCPF")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("CdPessoa")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("dtCompetencia")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("tpCalculo")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("dtPagamento")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("dsTipoCalculo")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("sqHabilitacao")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("DtInicioConcessao")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("sqHabilitacao")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("DtFimConcessao")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("nrInscricao")) = 0 _
                                        Then
                                        FL_Recriar = True
                                        Exit While
                                    End If
                                    rsEmpresa.MoveNext()
                                End While
                            End If
                            ' Rewinds the company list so the build loop below sees every company
                            ' from the first.
                            rsEmpresa.MoveFirst()
                        Else
                            FL_Recriar = True
                        End If
                        rsDefinicaoAtual.Close()
                    Else
                        FL_Recriar = True
                    End If
                    ' Lists the companies missing from the eSocial list, with four-digit codes.
                    ' Any of them still named in the text with a "GP" prefix forces the rebuild at
                    ' the scan below.
                    ComandoSQL = "Select format(cdEmpresa, '0000') as cdempresa  from rolempresas"
                    ComandoSQL += " where cdempresa not in (select cdempresa from GPview_eSocial_Empresa) "
                    ' A failed query ends the method through Montar without a rebuild, whatever
                    ' FL_Recriar holds at that point.
                    If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                        GoTo Montar
                    End If
                    If Not glbSnapShot.EOF Then
                        ComandoSQL = "Select m.definition" & vbCrLf
                        ComandoSQL &= "                    From sys.sql_modules m" & vbCrLf
                        ComandoSQL &= "                    Join sys.objects o ON m.object_id=o.object_id" & vbCrLf
                        ComandoSQL &= "                    Join sys.schemas s ON o.schema_id=s.schema_id" & vbCrLf
                        ComandoSQL &= "                    Where o.type ='V'" & vbCrLf
                        ComandoSQL &= "                    And o.name = '" & "GPView_Portal_Contracheque_Listar" & "'"
                        If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDefinicaoAtual) Then
                            GoTo Montar
                        End If
                        If Not rsDefinicaoAtual.EOF Then
                            lDefinition = rsDefinicaoAtual("definition").Value
                            If IsNull(lDefinition) Then
                                FL_Recriar = True
                            Else
                                While Not glbSnapShot.EOF
                                    ' As in the filter view, the code "0012" is looked up as
                                    ' "GP0012" in the upper-cased definition.
                                    If InStr(UCase(lDefinition), UCase("GP" & glbSnapShot("cdEmpresa").Value)) > 0 Then
                                        FL_Recriar = True
                                        Exit While
                                    End If
                                    glbSnapShot.MoveNext()
                                End While
                            End If
                        End If
                    End If
                End If
                ' No check asked for a rebuild, so the existing view is kept.
                If Not FL_Recriar Then
                    rsEmpresa.Close()
                    Exit Sub
                End If
            End If
        End If
        ' A non-view object holding this name is dropped so that the CREATE VIEW below does not
        ' collide with it.
        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= '" & "GPView_Portal_Contracheque_Listar" & "' AND TABLE_TYPE <> 'VIEW'"
        If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                glbSQL = "DROP TABLE " & "GPView_Portal_Contracheque_Listar"
                If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                End If
            End If
            glbSnapShot.Close()
        End If
        ' DROP VIEW is attempted whether or not the view exists, and its result is ignored.
        ComandoSQL = "DROP VIEW " & "GPView_Portal_Contracheque_Listar"
        If supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If
        ComandoSQL = "CREATE VIEW " & "GPView_Portal_Contracheque_Listar" & " AS "
        NumeroRegistros = 0
        While Not rsEmpresa.EOF
            Empresa_Atual = rsEmpresa("cdEmpresa").Value
            DataBase = rsEmpresa("nmFisicoDB").Value
            ' Companies whose database is not present on the server contribute no branch. Single
            ' quotes in the name are doubled for the LIKE literal.
            glbSQL = "Select * from master.dbo.sysdatabases where name like '" & Replace(DataBase, "'", "''") & "'"
            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDataBase) Then
                If Not rsDataBase.EOF Then
                    NumeroRegistros += 1
                    ComandoSQL &= " SELECT DISTINCT "
                    ' Each branch emits the company code as a literal and suffixes every alias
                    ' with it, for example FF5, TC5 and PERC5 for company 5.
                    ComandoSQL &= CStr(Empresa_Atual) & " AS CdEmpresa, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".CdMatricula, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".SqContrato,"
                    ComandoSQL &= " PES" & CStr(Empresa_Atual) & ".NrCPF, "
                    ComandoSQL &= " PES" & CStr(Empresa_Atual) & ".CdPessoa, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".dtCompetencia, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".tpCalculo, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".dtPagamento, "
                    ComandoSQL &= " TC" & CStr(Empresa_Atual) & ".dsTipoCalculo, "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".sqHabilitacao, "
                    ComandoSQL &= " PERC" & CStr(Empresa_Atual) & ".DtInicioConcessao,"
                    ComandoSQL &= " PERC" & CStr(Empresa_Atual) & ".DtFimConcessao,"
                    ComandoSQL &= " EMP" & CStr(Empresa_Atual) & ".nrInscricao"
                    ComandoSQL &= " FROM "
                    ComandoSQL &= DataBase & ".dbo.FICHAFINANCEIRA FF" & CStr(Empresa_Atual)
                    ComandoSQL &= "     inner join " & DataBase & ".dbo.FICHAFINANCEIRAHEADER FFH" & CStr(Empresa_Atual) & " ON (FFH" & CStr(Empresa_Atual) & ".CdMatricula = FF" & CStr(Empresa_Atual) & ".CdMatricula"
                    ComandoSQL &= " AND FFH" & CStr(Empresa_Atual) & ".SqContrato = FF" & CStr(Empresa_Atual) & ".SqContrato "
                    ComandoSQL &= " AND FFH" & CStr(Empresa_Atual) & ".dtCompetencia = FF" & CStr(Empresa_Atual) & ".dtCompetencia) "
                    ' The concession period is a LEFT JOIN, so entries without one still appear
                    ' with NULL dates. A period matches only when tpCalculo is 3 and it starts in
                    ' the same month and year as the competence date, for example a month-5
                    ' competence and a month-5 start in the same year.
                    ComandoSQL &= " left JOIN " & DataBase & ".dbo.PERIODOCONCESSAO PERC" & CStr(Empresa_Atual) & " ON (PERC" & CStr(Empresa_Atual) & ".CdMatricula = FF" & CStr(Empresa_Atual) & ".CdMatricula"
                    ComandoSQL &= "                                                    AND PERC" & CStr(Empresa_Atual) & ".SqContrato = FF" & CStr(Empresa_Atual) & ".SqContrato"
                    ComandoSQL &= "                                                    AND PERC" & CStr(Empresa_Atual) & ".SqHabilitacaoFicha = FF" & CStr(Empresa_Atual) & ".sqHabilitacao"
                    ComandoSQL &= "                                                    AND MONTH(PERC" & CStr(Empresa_Atual) & ".DtInicioConcessao) = MONTH(FF" & CStr(Empresa_Atual) & ".dtCompetencia)"
                    ComandoSQL &= "                                                    AND YEAR(PERC" & CStr(Empresa_Atual) & ".DtInicioConcessao) = YEAR(FF" & CStr(Empresa_Atual) & ".dtCompetencia)"
                    ComandoSQL &= "                                                    AND FF" & CStr(Empresa_Atual) & ".tpCalculo = 3)"
                    ' The remaining tables are listed with commas and joined in the WHERE clause.
                    ' TipoCalculo has no database prefix, so it is read from the database where
                    ' the view is created, not from the company database.
                    ComandoSQL &= "," & DataBase & ".dbo.Portal_ContraChequeLibera PCCL" & CStr(Empresa_Atual) & ", "
                    ComandoSQL &= " TipoCalculo TC" & CStr(Empresa_Atual) & ", "
                    ComandoSQL &= DataBase & ".dbo.FUNCIONARIO FUN" & CStr(Empresa_Atual) & ", "
                    ComandoSQL &= DataBase & ".dbo.PESSOA PES" & CStr(Empresa_Atual) & ", "
                    ComandoSQL &= DataBase & ".dbo.empresa EMP" & CStr(Empresa_Atual)
                    ComandoSQL &= " WHERE "
                    ComandoSQL &= " FF" & CStr(Empresa_Atual) & ".dtCompetencia = PCCL" & CStr(Empresa_Atual) & ".dtCompetencia"
                    ComandoSQL &= " AND FF" & CStr(Empresa_Atual) & ".tpcalculo = PCCL" & CStr(Empresa_Atual) & ".tpCalculo"
                    ComandoSQL &= " AND FF" & CStr(Empresa_Atual) & ".tpcalculo = TC" & CStr(Empresa_Atual) & ".cdTipoCalculo"
                    ComandoSQL &= " AND FF" & CStr(Empresa_Atual) & ".sqHabilitacao >= 1"
                    ' Same release rule as the filter view: inAcesso must be 'S', and the
                    ' competence and calculation type must match the release row.
                    ComandoSQL &= " AND PCCL" & CStr(Empresa_Atual) & ".inAcesso = 'S' "
                    ComandoSQL &= " AND FUN" & CStr(Empresa_Atual) & ".cdMatricula = FF" & CStr(Empresa_Atual) & ".cdMatricula "
                    ComandoSQL &= " AND FUN" & CStr(Empresa_Atual) & ".SqContrato = FF" & CStr(Empresa_Atual) & ".SqContrato "
                    ComandoSQL &= " AND PES" & CStr(Empresa_Atual) & ".CdPessoa = FUN" & CStr(Empresa_Atual) & ".CdPessoa "
                    ComandoSQL &= " AND EMP" & CStr(Empresa_Atual) & ".CDEmpresa = " & CStr(Empresa_Atual)
                    ' Appends UNION until the number of emitted branches reaches the company row
                    ' count, so the last branch has none.
                    If rsEmpresa.RecordCount <> NumeroRegistros Then
                        ComandoSQL &= " UNION "
                    End If
                End If
                rsDataBase.Close()
            End If
            rsEmpresa.MoveNext()
        End While
        rsEmpresa.Close()
        ' An unchanged header means no company database was found, and no CREATE VIEW is sent.
        If ComandoSQL <> "CREATE VIEW " & "GPView_Portal_Contracheque_Listar" & " AS " Then
            If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                ' The error text is shown to the user, and the method then ends through Montar.
                supSMsgBox("Ocorreu problema ao criar a relação de listas de contracheque para o Portal do Servidor." & vbCr & ErrorToString(), 48)
                GoTo Montar
            End If
        End If
Montar:
    End Sub
    ''' <summary>
    ''' Builds GPView_Portal_Comprovante_Rendimentos_Filtros from each company's
    ''' WEB_Comprovante_Rendimentos lines whose base year is released with inAcesso = 'S' in
    ''' WEB_Comprovante_InternetLibera. Employee columns come from EmpresaFuncionarioComDemitidos.
    ''' </summary>
    Private Sub zzzzcria_Visao_PortalServidor_Portal_Comprovante_Rendimentos_Filtros(ByVal parRecriar As Boolean)
        Dim FL_Recriar As Boolean = False
        Dim rsEmpresa As DAORecordset
        Dim rsDefinicaoAtual As DAORecordset
        Dim rsDataBase As DAORecordset
        Dim DataBase As String = ""
        Dim ComandoSQL As String = ""
        Dim Empresa_Atual As Int16
        Dim NumeroRegistros As Int16
        Dim lDefinition As Object = Nothing

        ' Ensures that GPview_eSocial_Empresa exists before the company list is read, in the same
        ' way as the payslip builders.
        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= '" & "GPview_eSocial_Empresa" & "' AND TABLE_TYPE = 'VIEW'"
        If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            Cria_Visao_eSocial(True)
        Else
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Cria_Visao_eSocial(True)
            End If
        End If
        ComandoSQL = "SELECT * FROM GPview_eSocial_Empresa"
        ' If the company list cannot be opened or is empty, the method ends without changing the
        ' view.
        If Not supCreateRecordset(ComandoSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsEmpresa) Then
            Exit Sub
        Else
            If rsEmpresa.EOF Then
                rsEmpresa.Close()
                Exit Sub
            Else
                ' Only a True argument skips the inspection. Cria_Visao_PortalServidor passes a
                ' local flag here that stays False.
                If parRecriar Then
                    FL_Recriar = True
                Else
                    lDefinition = ""
                    ComandoSQL = "Select m.definition" & vbCrLf
                    ComandoSQL &= "                    From sys.sql_modules m" & vbCrLf
                    ComandoSQL &= "                    Join sys.objects o ON m.object_id=o.object_id" & vbCrLf
                    ComandoSQL &= "                    Join sys.schemas s ON o.schema_id=s.schema_id" & vbCrLf
                    ComandoSQL &= "                    Where o.type ='V'" & vbCrLf
                    ComandoSQL &= "                    And o.name = '" & "GPView_Portal_Comprovante_Rendimentos_Filtros" & "'"
                    ' Reads this view's stored text. No row means the view is missing, which
                    ' forces a rebuild.
                    If supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDefinicaoAtual) Then
                        If Not rsDefinicaoAtual.EOF Then
                            lDefinition = rsDefinicaoAtual("definition").Value
                            If IsNull(lDefinition) Then
                                FL_Recriar = True
                            Else
                                While Not rsEmpresa.EOF
                                    DataBase = rsEmpresa("nmFisicoDB").Value
                                    ' Each company's database name with ".dbo" and every output
                                    ' column, from cdEmpresa to nrInscricao, must appear in the
                                    ' upper-cased text, otherwise the view is rebuilt.
                                    If InStr(UCase(lDefinition), UCase(DataBase & ".dbo")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("cdEmpresa")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("CdMatricula")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("SqContrato")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("CdPessoa")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("NrCPF")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("nrAnoBase")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("SqRegistro")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("dsLinha")) = 0 _
                                        Or InStr(UCase(lDefinition), UCase("nrInscricao")) = 0 _
                                        Then
                                        FL_Recriar = True
                                        Exit While
                                    End If
                                    rsEmpresa.MoveNext()
                                End While
                            End If
                            ' Rewinds the company list so the build loop starts from the first
                            ' company.
                            rsEmpresa.MoveFirst()
                        Else
                            FL_Recriar = True
                        End If
                        rsDefinicaoAtual.Close()
                    Else
                        FL_Recriar = True
                    End If
                    ComandoSQL = "Select format(cdEmpresa, '0000') as cdempresa  from rolempresas"
                    ComandoSQL += " where cdempresa not in (select cdempresa from GPview_eSocial_Empresa) "
                    ' Unlike the payslip builders, a failed query here ends the method directly
                    ' with Exit Sub and not through a label.
                    If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        ComandoSQL = "Select m.definition" & vbCrLf
                        ComandoSQL &= "                    From sys.sql_modules m" & vbCrLf
                        ComandoSQL &= "                    Join sys.objects o ON m.object_id=o.object_id" & vbCrLf
                        ComandoSQL &= "                    Join sys.schemas s ON o.schema_id=s.schema_id" & vbCrLf
                        ComandoSQL &= "                    Where o.type ='V'" & vbCrLf
                        ComandoSQL &= "                    And o.name = '" & "GPView_Portal_Comprovante_Rendimentos_Filtros" & "'"
                        If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDefinicaoAtual) Then Exit Sub
                        If Not rsDefinicaoAtual.EOF Then
                            lDefinition = rsDefinicaoAtual("definition").Value
                            If IsNull(lDefinition) Then
                                FL_Recriar = True
                                ' A NULL text skips the scan for departed companies and goes
                                ' straight to the EmpresaFuncionarioComDemitidos check.
                                GoTo AuditaVisaoEmpresaFuncionarioComDemitidos
                            End If
                            While Not glbSnapShot.EOF
                                ' A code such as "0012" found in the definition as "GP0012" marks
                                ' the view for rebuilding.
                                If InStr(UCase(lDefinition), UCase("GP" & glbSnapShot("cdEmpresa").Value)) > 0 Then
                                    FL_Recriar = True
                                    Exit While
                                End If
                                glbSnapShot.MoveNext()
                            End While
                        End If
                    End If
' Reached either by the jump above or by falling through. The view text is read again here, and if
' that query fails the method ends without a rebuild.
AuditaVisaoEmpresaFuncionarioComDemitidos:
                    ComandoSQL = "Select m.definition" & vbCrLf
                    ComandoSQL &= "                    From sys.sql_modules m" & vbCrLf
                    ComandoSQL &= "                    Join sys.objects o ON m.object_id=o.object_id" & vbCrLf
                    ComandoSQL &= "                    Join sys.schemas s ON o.schema_id=s.schema_id" & vbCrLf
                    ComandoSQL &= "                    Where o.type ='V'" & vbCrLf
                    ComandoSQL &= "                    And o.name = '" & "GPView_Portal_Comprovante_Rendimentos_Filtros" & "'"
                    If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDefinicaoAtual) Then Exit Sub
                    If Not rsDefinicaoAtual.EOF Then
                        lDefinition = rsDefinicaoAtual("definition").Value
                        If IsNull(lDefinition) Then
                            FL_Recriar = True
                        Else
                            ' The stored text must reference EmpresaFuncionarioComDemitidos, the
                            ' source of the employee columns in the body below. A definition
                            ' without it forces a rebuild.
                            If InStr(UCase(lDefinition), UCase("EmpresaFuncionarioComDemitidos")) = 0 Then
                                FL_Recriar = True
                            End If
                        End If
                    End If
                    ' Every check passed, so the existing view is kept and the company list is
                    ' closed.
                    If Not FL_Recriar Then
                        rsEmpresa.Close()
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' A base table that holds the view's name is dropped before the view is recreated.
        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= '" & "GPView_Portal_Comprovante_Rendimentos_Filtros" & "' AND TABLE_TYPE <> 'VIEW'"
        If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                glbSQL = "DROP TABLE " & "GPView_Portal_Comprovante_Rendimentos_Filtros"
                If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                End If
            End If
            glbSnapShot.Close()
        End If
        ' DROP VIEW is sent regardless, and its failure is ignored so that a first creation can
        ' proceed.
        ComandoSQL = "DROP VIEW " & "GPView_Portal_Comprovante_Rendimentos_Filtros"
        If supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If
        ' The header text is kept so the end of the method can tell whether any branch was
        ' appended.
        ComandoSQL = "CREATE VIEW " & "GPView_Portal_Comprovante_Rendimentos_Filtros" & " AS "
        NumeroRegistros = 0
        While Not rsEmpresa.EOF
            Empresa_Atual = rsEmpresa("cdEmpresa").Value
            DataBase = rsEmpresa("nmFisicoDB").Value
            ' Only companies whose physical database is present on the server add a branch.
            glbSQL = "Select * from master.dbo.sysdatabases where name like '" & Replace(DataBase, "'", "''") & "'"
            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDataBase) Then
                If Not rsDataBase.EOF Then
                    NumeroRegistros += 1
                    ' These branches use plain SELECT without DISTINCT, unlike both payslip views.
                    ComandoSQL &= " SELECT "
                    ComandoSQL &= " WCR" & CStr(Empresa_Atual) & ".CdEmpresa, "
                    ComandoSQL &= " EFU" & CStr(Empresa_Atual) & ".CdMatricula, "
                    ComandoSQL &= " EFU" & CStr(Empresa_Atual) & ".SqContrato, "
                    ComandoSQL &= " EFU" & CStr(Empresa_Atual) & ".CdPessoa, "
                    ComandoSQL &= " EFU" & CStr(Empresa_Atual) & ".NrCPF, "
                    ComandoSQL &= " WCR" & CStr(Empresa_Atual) & ".nrAnoBase, "
                    ComandoSQL &= " WCR" & CStr(Empresa_Atual) & ".SqRegistro, "
                    ' dsLinha is cast to varchar(8000), so the view column has that type in every
                    ' branch.
                    ComandoSQL &= " CAST (WCR" & CStr(Empresa_Atual) & ".dsLinha AS varchar(8000)) AS 'dsLinha', "
                    ComandoSQL &= " EMP" & CStr(Empresa_Atual) & ".nrInscricao"
                    ComandoSQL &= " FROM "
                    ' EmpresaFuncionarioComDemitidos has no database prefix and is read from the
                    ' database where the view is created. The income lines and release rows come
                    ' from the company database.
                    ComandoSQL &= " EmpresaFuncionarioComDemitidos EFU" & CStr(Empresa_Atual)
                    ' The join condition compares WCR.cdEmpresa with the literal company code, for
                    ' example 4 for company 4.
                    ComandoSQL &= "   INNER JOIN " & DataBase & ".dbo.WEB_Comprovante_Rendimentos WCR" & CStr(Empresa_Atual) & " ON (WCR" & CStr(Empresa_Atual) & ".cdEmpresa = " & CStr(Empresa_Atual) & ") "
                    ' A base year appears only if WEB_Comprovante_InternetLibera has a row for it
                    ' with inAcesso = 'S'.
                    ComandoSQL &= "   INNER JOIN " & DataBase & ".dbo.WEB_Comprovante_InternetLibera WL" & CStr(Empresa_Atual) & " ON (WL" & CStr(Empresa_Atual) & ".nrAnoBase = WCR" & CStr(Empresa_Atual) & ".nrAnoBase AND WL" & CStr(Empresa_Atual) & ".inAcesso = 'S') "
                    ComandoSQL &= "   INNER JOIN " & DataBase & ".dbo.EMPRESA EMP" & CStr(Empresa_Atual) & " ON EMP" & CStr(Empresa_Atual) & ".cdEmpresa = " & CStr(Empresa_Atual)
                    ' UNION is added after each branch except the one that brings NumeroRegistros
                    ' up to the company row count.
                    If rsEmpresa.RecordCount <> NumeroRegistros Then
                        ComandoSQL += " UNION "
                    End If
                End If
                rsDataBase.Close()
            End If
            rsEmpresa.MoveNext()
        End While
        rsEmpresa.Close()
        ' No CREATE VIEW is sent when no company database was found, leaving the name without a
        ' view after the drop above.
        If ComandoSQL <> "CREATE VIEW " & "GPView_Portal_Comprovante_Rendimentos_Filtros" & " AS " Then
            If Not supCreateRecordset(ComandoSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                ' The failure is shown to the user together with the last error text.
                supSMsgBox("Ocorreu problema ao criar a relação de listas de contracheque para o Portal do Servidor." & vbCr & ErrorToString(), 48)
                Resume
            End If
        End If
    End Sub
End Module
