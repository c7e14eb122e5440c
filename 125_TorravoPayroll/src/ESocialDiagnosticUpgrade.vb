' Upgrades a payroll database to release 5170109. AtualizaVersao5170109 opens one transaction,
' runs the trigger upgrade for the company's state, then V5170109_eSocial_2_2_02, which adds or
' reshapes tables, columns, constraints and seed rows, then rebuilds the type-2 diagnostic tree
' and stamps the version, committing only when the checked steps succeed. Most schema steps are
' guarded by AuditaBaseDados or AuditaBaseDados_AuditaDB checks, so a rerun skips work whose
' marker column or table already exists. The seeding helpers share the module field locID as a key
' counter: each batch first sets it to 0 or to a table's MAX(ID) and then increments it per
' insert. Failures are handled in three ways: the zzzExecutaSql helpers raise, other steps log
' through subTrataErro and return False, and some results are simply ignored.
Option Explicit On
Imports SULibrary
Imports VBLibrary

Module ESocialDiagnosticUpgrade

    ''' <summary>
    ''' Shared running key for every inserting helper. A batch sets it to 0 or to the target table's
    ''' current MAX(ID), and each insert adds 1 before it builds its statement, so a batch after
    ''' MAX(ID)=40 gets 41, 42, 43 and so on. Because the value carries over, seeding batches for
    ''' different tables must each reset it before they start.
    ''' </summary>
    Private locID As Integer

    ''' <summary>
    ''' Inserts one ESOCIAL_DIAGNOSTICO row keyed by the next locID and returns False only when
    ''' supExecutaSQL fails, after logging the statement and error. The two text values are placed
    ''' between single quotes as given; the numeric ones go in bare. Omitting the optional arguments
    ''' stores IN_VALIDA 0 and the rule name 'ValidaCampo'.
    ''' </summary>
    Private Function Insere_Diagnostico(ByVal parTipoDiagnostico As Short, ByVal parFuncionalidade As Short, ByVal parGrupo As Short, ByVal parSubgrupo As Short, ByVal parCampo As Short, ByVal parOrdem As Short, ByVal parNomeCampo As String, Optional ByVal parValida As Short = 0, Optional ByVal parRegra As String = "ValidaCampo") As Boolean

        ' The increment happens before the insert and is not undone on failure, so a failed row
        ' still uses up its ID.
        locID = locID + 1

        'Inserindo o registro...
        Insere_Diagnostico = True

        'Faz o DML
        glbSQL = "Insert into ESOCIAL_DIAGNOSTICO ("
        glbSQL = glbSQL & " ID,"
        glbSQL = glbSQL & " TP_DIAGNOSTICO,"
        glbSQL = glbSQL & " CD_FUNCIONALIDADE,"
        glbSQL = glbSQL & " CD_GRUPO,"
        glbSQL = glbSQL & " CD_SUBGRUPO,"
        glbSQL = glbSQL & " CD_CAMPO,"
        glbSQL = glbSQL & " NR_ORDEM,"
        glbSQL = glbSQL & " NM_CAMPO,"
        glbSQL = glbSQL & " IN_VALIDA,"
        glbSQL = glbSQL & " NM_REGRA"
        glbSQL = glbSQL & ") VALUES ("
        ' The VALUES list must keep the same order as the column list above, one value per column.
        glbSQL = glbSQL & locID & ","
        glbSQL = glbSQL & parTipoDiagnostico & ","
        glbSQL = glbSQL & parFuncionalidade & ","
        glbSQL = glbSQL & parGrupo & ","
        glbSQL = glbSQL & parSubgrupo & ","
        glbSQL = glbSQL & parCampo & ","
        glbSQL = glbSQL & parOrdem & ","
        ' Only the two name columns are quoted; every other value is a Short and goes in as a
        ' plain number.
        glbSQL = glbSQL & "'" & parNomeCampo & "',"
        glbSQL = glbSQL & parValida & ","
        glbSQL = glbSQL & "'" & parRegra & "')"

        ' glbSQL still holds this statement when it fails, so subTrataErro writes the exact text
        ' that was rejected.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call subTrataErro()
            Insere_Diagnostico = False
        End If

    End Function

    ''' <summary>
    ''' Gives one user an eSocial_Diagnostico_Usuario row (VALIDA 0) for each diagnostic of the
    ''' given type that the user does not yet have. Keys continue from locID, so the caller must
    ''' seed it from that table's MAX(ID) first. Returns True only if the query opened and every
    ''' insert succeeded. The first failing insert logs and returns False, and the rows inserted
    ''' before it stay.
    ''' </summary>
    Public Function InsereItemDiagnosticoUsuario(ByVal parTp_Diagnostico As Short, ByVal parId_Usuario As Integer) As Boolean
        Dim snpItem As DAORecordset
        Dim sSQL As String

        InsereItemDiagnosticoUsuario = False

        sSQL = " Select D.*  from ESOCIAL_DIAGNOSTICO D"
        sSQL = sSQL & " LEFT JOIN eSocial_Diagnostico_Usuario U ON ( U.ID_DIAGNOSTICO = 0 )"
        sSQL = sSQL & " Where"
        ' NOT EXISTS keeps only diagnostics with no link to this user, so a second run adds
        ' nothing for links that already exist.
        sSQL = sSQL & " not exists (Select D.ID from eSocial_Diagnostico_Usuario U Where U.ID_DIAGNOSTICO = D.ID AND U.CD_USUARIO = " & parId_Usuario & ")"
        sSQL = sSQL & " and D.TP_DIAGNOSTICO = " & parTp_Diagnostico

        ' A return of 0 means the snapshot opened. Any other value skips the loop and leaves the
        ' result False.
        If supCreateRecordset(sSQL, Nothing, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, snpItem) = 0 Then
            While Not snpItem.EOF
                ' Example: locID 40 with three missing diagnostics gives link IDs 41, 42 and 43.
                ' The counter is not reset between users, so the next user continues at 44.
                locID = locID + 1

                sSQL = "INSERT INTO eSocial_Diagnostico_Usuario (ID,ID_DIAGNOSTICO,CD_USUARIO,VALIDA)"
                ' ID_DIAGNOSTICO comes from the current row. CD_USUARIO is the caller's user, and
                ' every new link starts with VALIDA 0.
                sSQL = sSQL & " VALUES(" & locID & "," & snpItem("ID").Value & "," & parId_Usuario & ", 0)"

                If Not supExecutaSQL(sSQL, 0, glbDataBaseODBC) Then
                    Call subTrataErro()
                    Exit Function
                End If

                snpItem.MoveNext()
            End While
            snpItem.Close()

            ' This is reached only after the loop has run to EOF without an insert failure.
            InsereItemDiagnosticoUsuario = True
        End If

    End Function

    ''' <summary>
    ''' Backfills diagnostics of one type for every user who already has at least one link of that
    ''' type. It seeds locID from MAX(id) of ESOCIAL_DIAGNOSTICO_USUARIO and then calls
    ''' InsereItemDiagnosticoUsuario once per distinct user. The counter keeps growing across users,
    ''' so the keys stay distinct over the whole run. The per-user results are not checked, and this
    ''' function's own Boolean is left at its default False.
    ''' </summary>
    Private Function eSocial_AdicionaItemTabela_Diagnostico_Usuario(ByVal parTp_Diagnostico As Short) As Boolean
        Dim snpDiag As DAORecordset
        Dim sSQL As String = "select COALESCE(max(id), 0) as Id from ESOCIAL_DIAGNOSTICO_USUARIO  "

        ' The reset matters because locID was just used for ESOCIAL_DIAGNOSTICO keys, and this
        ' table has its own key sequence.
        locID = 0

        If supCreateRecordset(sSQL, Nothing, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, snpDiag) = 0 Then
            If Not snpDiag.EOF Then
                ' COALESCE turns an empty table into 0, so the first link gets ID 1.
                locID = snpDiag("ID").Value
            End If
            ' The recordset is closed here so the same variable can be reused for the user query
            ' below.
            snpDiag.Close()

            ' The join keeps only users linked to a diagnostic of the requested type, and DISTINCT
            ' gives each such user once.
            sSQL = "Select Distinct(CD_USUARIO) from eSocial_Diagnostico_Usuario U "
            sSQL = sSQL & " INNER JOIN ESOCIAL_DIAGNOSTICO D ON (D.ID = U.ID_DIAGNOSTICO) "
            sSQL = sSQL & " Where D.TP_DIAGNOSTICO = " & parTp_Diagnostico

            If supCreateRecordset(sSQL, Nothing, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, snpDiag) = 0 Then
                While Not snpDiag.EOF
                    ' The user's Boolean result is discarded, so one user's failure does not stop
                    ' the others.
                    InsereItemDiagnosticoUsuario(parTp_Diagnostico, snpDiag("CD_USUARIO").Value)
                    snpDiag.MoveNext()
                End While
                snpDiag.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Adds five type-1 diagnostic entries, functionalities 17 to 21, only once. The existence of a
    ''' 'Manutenção Filial' row is the marker that this already ran. Keys continue from MAX(id)
    ''' through locID. The first failing insert stops the rest, and existing users are backfilled
    ''' only when all five inserts succeed.
    ''' </summary>
    Private Sub eSocial_AdicionaTabela_Diagnostico()
        Dim snpDiag As DAORecordset
        Dim sNomeCampo As String = "Manutenção Filial"

        ' AndAlso short-circuits, so EOF is read only when the lookup opened. The work proceeds
        ' only when no row with the marker name exists.
        If supCreateRecordset("Select NM_CAMPO from ESOCIAL_DIAGNOSTICO WHERE NM_CAMPO = """ & supDuplicaAspas(sNomeCampo) & """", Nothing, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, snpDiag) = 0 AndAlso snpDiag.EOF Then

            locID = 0

            ' With an existing MAX(id) of 100, for example, the five entries get IDs 101 to 105.
            If supCreateRecordset("select COALESCE(max(id), 0) as Id from ESOCIAL_DIAGNOSTICO  ", Nothing, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, snpDiag) = 0 Then
                If Not snpDiag.EOF Then
                    locID = snpDiag("ID").Value
                End If
                snpDiag.Close()

                ' Arguments in order: type 1, functionality 17, group, subgroup and field 0, order
                ' 17, the display name, IN_VALIDA 0 and the rule name. The next four calls repeat
                ' this pattern with 18 to 21.
                If Not Insere_Diagnostico(1, 17, 0, 0, 0, 17, "Manutenção Filial", 0, "Filial") Then
                    Exit Sub
                End If

                If Not Insere_Diagnostico(1, 18, 0, 0, 0, 18, "Manutenção Entidade Externa", 0, "EntidadeExterna") Then
                    Exit Sub
                End If

                If Not Insere_Diagnostico(1, 19, 0, 0, 0, 19, "Manutenção Sindicato", 0, "Sindicato") Then
                    Exit Sub
                End If

                If Not Insere_Diagnostico(1, 20, 0, 0, 0, 20, "Parametrização GPS", 0, "ParametrizacaoGPS") Then
                    Exit Sub
                End If

                If Not Insere_Diagnostico(1, 21, 0, 0, 0, 21, "Processo Administrativo/Judicial", 0, "ProcessoAdmJud") Then
                    Exit Sub
                End If

                ' This runs after the five rows exist, because InsereItemDiagnosticoUsuario
                ' selects the missing diagnostics from ESOCIAL_DIAGNOSTICO.
                eSocial_AdicionaItemTabela_Diagnostico_Usuario(1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the 'Tipo de Cargo do Emprego' diagnostic together with everything that hangs off
    ''' it. Nothing happens when the entry is already gone.
    ''' </summary>
    Private Sub eSocial_DeletaOpcaoMenuTabela_Diagnostico()
        Dim snpDiag As DAORecordset
        Dim sNomeCampo As String = "Tipo de Cargo do Emprego"

        If supCreateRecordset("Select NM_CAMPO from ESOCIAL_DIAGNOSTICO WHERE NM_CAMPO = """ & supDuplicaAspas(sNomeCampo) & """", Nothing, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, snpDiag) = 0 AndAlso Not snpDiag.EOF Then

            ' Deletion runs child to parent: per-user contents first, then user links, then the
            ' diagnostic. Deleting the parent first would leave links that point at a missing row.
            ' Each statement raises through zzzExecutaSql if it fails.
            zzzExecutaSql("Delete from ESOCIAL_DIAGNOSTICO_USUARIO_CONTEUDO " &
                          " WHERE ID_DIAGNOSTICO_USUARIO IN " &
                          " (SELECT U.ID FROM eSocial_Diagnostico_Usuario U INNER JOIN ESOCIAL_DIAGNOSTICO D ON D.ID = U.ID_DIAGNOSTICO" &
                          " where NM_CAMPO = """ & supDuplicaAspas(sNomeCampo) & """ )")

            ' The = comparison needs the subquery to return a single row. If two diagnostics
            ' shared the name, SQL Server would reject the statement and zzzExecutaSql would
            ' raise.
            zzzExecutaSql("Delete from ESOCIAL_DIAGNOSTICO_USUARIO where ID_DIAGNOSTICO = (Select id from ESOCIAL_DIAGNOSTICO where NM_CAMPO = """ & supDuplicaAspas(sNomeCampo) & """ )")

            zzzExecutaSql("Delete from ESOCIAL_DIAGNOSTICO where NM_CAMPO = """ & supDuplicaAspas(sNomeCampo) & """")
        End If

    End Sub

    ''' <summary>
    ''' Renames two diagnostic entries. If the old name is absent, the UPDATE matches nothing, so a
    ''' rerun does no harm. A database error raises through zzzExecutaSql.
    ''' </summary>
    Private Sub eSocial_UpdateOpcaoMenuTabela_Diagnostico()
        Dim sNomeAntigo As String = "Categoria do Trabalhador"
        Dim sNomeNovo As String = "Vínculo da Empresa"

        zzzExecutaSql("Update ESOCIAL_DIAGNOSTICO SET NM_CAMPO = """ & supDuplicaAspas(sNomeNovo) & """ where NM_CAMPO = """ & supDuplicaAspas(sNomeAntigo) & """")

        sNomeAntigo = "Motivo de Desligamento"
        sNomeNovo = "Tipo de Desligamento"

        zzzExecutaSql("Update ESOCIAL_DIAGNOSTICO SET NM_CAMPO = """ & supDuplicaAspas(sNomeNovo) & """ where NM_CAMPO = """ & supDuplicaAspas(sNomeAntigo) & """")

    End Sub

    ''' <summary>
    ''' Entry point for the 5170109 upgrade. Everything after the On Error line runs inside one
    ''' transaction. The commit happens only when the eSocial step returns True and both version
    ''' stamps succeed. Any other path, including a raised runtime error, reaches L0, rolls back and
    ''' sets glbRelatorioCancelado.
    ''' </summary>
    Public Sub AtualizaVersao5170109()

        ' This runs before On Error is installed, so a failure reading the reference date
        ' propagates to the caller instead of reaching L0.
        glbDtRef = modComum.LeDataReferencia()

        On Error GoTo L0

        Call supBeginTrans()


        ' The trigger upgrade runs inside the transaction, but its outcome is not checked here.
        Call Atualiza_TCE()

        ' Errors raised inside this function are caught by its own Try/Catch and turned into a
        ' False result, so they reach L0 by fall-through rather than as a jump.
        If V5170109_eSocial_2_2_02() Then
            ' The diagnostic rebuild's outcome is not checked, so only the steps around it decide
            ' whether the work is committed.
            Call zzzAjustaTabelaDiagnostico()
            If supAtualizaVersao(5170109, 5170109) Then
                If AtualizaVersaoEmpresa(5170109, 5170109) Then
                    Call supCommitTrans()
                    ' Exit Sub keeps the success path from falling into the rollback below.
                    Exit Sub
                End If
            End If
        End If
' Reached by fall-through when any check returns False, or by a jump on any runtime error after On
' Error was set.
L0:
        Call supRollback()
        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Picks the trigger-upgrade class by the company's state code: SP, ES, PE, PR, SC and RS each
    ''' have their own class. Every other value, including no code at all, uses
    ''' clsTriggerTCE_DBClass. Only AtualizaVersao is called on the chosen object.
    ''' </summary>
    Private Sub Atualiza_TCE()
        Dim obj As clsTriggerTCE_DB
        Dim siglaUF As String
        siglaUF = RetornaSiglaUFEmpresa()

        ' String comparisons here are exact and case-sensitive under the default Option Compare
        ' Binary, so a stored 'sp' would fall to the default class.
        If siglaUF = "SP" Then
            obj = New clsTriggerTCESP_Versao
        ElseIf siglaUF = "ES" Then
            obj = New clsTriggerTCEES_Versao
        ElseIf siglaUF = "PE" Then
            obj = New clsTriggerTCEPE_Versao
        ElseIf siglaUF = "PR" Then
            obj = New clsTriggerTCEPR_Versao
        ElseIf siglaUF = "SC" Then
            obj = New clsTriggerFENRETEC_Versao
        ElseIf siglaUF = "RS" Then
            obj = New clsTriggerTCERS_Versao
        Else
            obj = New clsTriggerTCE_DBClass
        End If

        Call obj.AtualizaVersao()
        obj = Nothing
    End Sub
    ''' <summary>
    ''' Finds the state code of the company's main branch. It joins Empresa to Filial on the company
    ''' connection and takes cdPais and cdUF from the first row. It then reads sgUF from
    ''' UnidadeFederacao on the main connection. If either query fails or finds nothing, the
    ''' function returns Nothing.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String
        Dim SnpW As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpW) = 0 Then
            If Not SnpW.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                ' cdPais and cdUF are concatenated as bare numbers, so both are expected to be
                ' numeric.
                glbSQL = glbSQL & " WHERE cdPais = " & SnpW![cdPais].Value
                glbSQL = glbSQL & " AND   cdUF =" & SnpW![cdUF].Value

                ' This overload is called without a recordset argument, and the code reads the
                ' result from glbSnapShot afterwards.
                If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) <> 0 Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    RetornaSiglaUFEmpresa = glbSnapShot![sgUF].Value
                End If
                glbSnapShot.Close()

            End If
            SnpW.Close()
        End If
        Exit Function

    End Function
    ''' <summary>
    ''' Appends two lines to locFile: the last statement held in glbSQL, then Err's number and
    ''' description. It does not stop execution; each caller decides whether to exit or carry on.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)

    End Sub
    ''' <summary>
    ''' Performs the schema and data migration in a fixed order. In the checks, "GP" pairs with
    ''' statements sent on the company connection and "GPG" with the main connection. The function
    ''' returns True only when it reaches the end. A raise from the zzzExecutaSql helpers lands in
    ''' the Catch and is logged. The two foreign-key steps and CriaTabelaCertificado return False
    ''' directly. Steps that only log through subTrataErro let the run continue.
    ''' </summary>
    Private Function V5170109_eSocial_2_2_02() As Boolean

        Dim objeSocialValida As New clseSocialValida
        Dim strOwnerDbo As String = ""

        Try
            ' Builds a database prefix from the DATABASE value of the main connection string. For
            ' example, DATABASE=Main gives "Main.dbo.". Company-side UPDATEs use it to reach
            ' ProcessoAdmJud, which lives in the main database.
            strOwnerDbo = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo."

            ' These eSocial queue, log and initial-load structures run before the result is first
            ' set. An exception here still leaves the default False.
            CriaTabela_eSocialEventoCargaInicial()
            AjustaTabelaFilaeSocial()
            CriarColunaStatusFilaeSocial()
            AjustaColunaNr_Inscricao()
            CriaTabelaLog()
            CriarColunaHangfireJobId()

            V5170109_eSocial_2_2_02 = False
            AtualizaTabelas_eSocial_CAMPO_ITEM()
            eSocial_AdicionaTabela_Diagnostico()
            eSocial_DeletaOpcaoMenuTabela_Diagnostico()
            eSocial_UpdateOpcaoMenuTabela_Diagnostico()

            ' regPt is the only column checked. The other four columns are added with it, so its
            ' presence stands for all five.
            If Not AuditaBaseDados("GP", "EntidadeExterna", "regPt", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE EntidadeExterna ADD regPt INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE EntidadeExterna ADD contApr INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE EntidadeExterna ADD nrProcJudAprendiz INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE EntidadeExterna ADD contEntEd INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE EntidadeExterna ADD CD_CNAE INT")
            End If

            Call EntidadeExtenaXEntidadeEducativa()

            ' The statistics and constraints on the table are handled before the three column
            ' drops that follow.
            funRemoveStatisticsConstraintsTabela("TipoFundoPrevidencia", 3, "GP")
            ExcluiCampoComDependencias("TipoFundoPrevidencia", "cdPoder", "GP")
            ExcluiCampoComDependencias("TipoFundoPrevidencia", "vlSubTeto", "GP")
            ExcluiCampoComDependencias("TipoFundoPrevidencia", "nrIdadeMaioridade", "GP")

            If Not AuditaBaseDados("GP", "TipoFundoPrevidencia", "tpPlanRP", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE TipoFundoPrevidencia ADD tpPlanRP INT NOT NULL DEFAULT 0")
            End If

            If Not AuditaBaseDados("GP", "Empresa", "subteto", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE Empresa ADD subteto INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE Empresa ADD vrsubteto FLOAT")
            End If

            ' The new ID columns replace the old type-plus-number pairs. Old values are translated
            ' only when tpProcessoRAT still exists, and this must happen before the drops further
            ' down remove the source columns.
            If Not AuditaBaseDados("GP", "InstalacaoFPAS", "ID_PROCESSO_RAT", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE InstalacaoFPAS ADD ID_PROCESSO_RAT INT")
                zzzExecutaSqlEmpresa("ALTER TABLE InstalacaoFPAS ADD ID_PROCESSO_FAP INT")

                If AuditaBaseDados("GP", "InstalacaoFPAS", "tpProcessoRAT", "", 0) Then
                    ' Each correlated subquery matches a process by type and number. No match
                    ' stores NULL. More than one match makes SQL Server reject the whole UPDATE,
                    ' and the helper then raises.
                    glbSQL = "UPDATE InstalacaoFPAS SET ID_PROCESSO_RAT = (SELECT ID"
                    glbSQL = glbSQL & "                                      FROM " & strOwnerDbo & "ProcessoAdmJud PAJ"
                    glbSQL = glbSQL & "                                     WHERE PAJ.tpProcesso = InstalacaoFPAS.tpProcessoRAT"
                    glbSQL = glbSQL & "                                       AND PAJ.nrProcesso = InstalacaoFPAS.cdProcessoRAT),"
                    glbSQL = glbSQL & "                 ID_PROCESSO_FAP = (SELECT ID"
                    glbSQL = glbSQL & "                                      FROM " & strOwnerDbo & "ProcessoAdmJud PAJ"
                    glbSQL = glbSQL & "                                     WHERE PAJ.tpProcesso = InstalacaoFPAS.tpProcessoFAP"
                    glbSQL = glbSQL & "                                       AND PAJ.nrProcesso = InstalacaoFPAS.cdProcessoFAP)"

                    zzzExecutaSqlEmpresa(glbSQL)
                End If

            End If

            ' These drops run on every pass, after the data copy above. Moving them earlier would
            ' lose the old process references before they were translated.
            funRemoveStatisticsConstraintsTabela("InstalacaoFPAS", 3, "GP")
            ExcluiCampoComDependencias("InstalacaoFPAS", "tpProcessoRAT", "GP")
            ExcluiCampoComDependencias("InstalacaoFPAS", "CdProcessoRAT", "GP")
            ExcluiCampoComDependencias("InstalacaoFPAS", "TpProcessoFAP", "GP")
            ExcluiCampoComDependencias("InstalacaoFPAS", "CdProcessoFAP", "GP")

            If Not AuditaBaseDados("GP", "InstalacaoFPAS", "ID_PROCESSO_SUSPENSAO_RAT", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE InstalacaoFPAS ADD ID_PROCESSO_SUSPENSAO_RAT INT")
                zzzExecutaSqlEmpresa("ALTER TABLE InstalacaoFPAS ADD ID_PROCESSO_SUSPENSAO_FAP INT")
            End If

            If Not AuditaBaseDados("GPG", "ProcessoAdmJud", "indMatProc", "", 0) Then
                zzzExecutaSql("ALTER TABLE ProcessoAdmJud ADD indMatProc INT NOT NULL DEFAULT 0")
            End If

            ' When the audit with these arguments fails, idVara is redefined as VARCHAR(4) on the
            ' main connection.
            If Not AuditaBaseDados("GPG", "ProcessoAdmJud", "idVara", "A", 4) Then
                zzzExecutaSql("ALTER TABLE ProcessoAdmJud ALTER COLUMN idVara VARCHAR(4)")
            End If

            funRemoveStatisticsConstraintsTabela("InstalacaoFPAS", 3, "GPG")
            ' The same three column names reappear in PROCESSO_ADM_JUD_SUSPENSAO, which holds one
            ' row per process and suspension code.
            ExcluiCampoComDependencias("ProcessoAdmJud", "indSusp", "GPG")
            ExcluiCampoComDependencias("ProcessoAdmJud", "dtDecisao", "GPG")
            ExcluiCampoComDependencias("ProcessoAdmJud", "indDeposito", "GPG")
            Call ProcessoAdmJudSuspensao()

            ' FILIAL_ENTIDADEEDUCATIVA must exist before the Funcionario and FuncionarioPadrao
            ' foreign keys below reference it, so this call has to stay ahead of them.
            Call FilialXEntidadeEducativa()

            If Not AuditaBaseDados("GP", "Funcionario", "infoCota", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE Funcionario ADD infoCota INT NOT NULL DEFAULT 0")
                ' Existing rows get the item ID that clseSocialValida returns for field infoCota
                ' with code "N". This happens only in the same pass that adds the column, so later
                ' runs keep whatever users set.
                zzzExecutaSqlEmpresa("Update Funcionario SET infoCota =" & objeSocialValida.RetornaCampoItemID(objeSocialValida.RetornaCampoID("infoCota"), "N"))
            End If

            If Not AuditaBaseDados("GP", "FuncionarioPadrao", "infoCota", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE FuncionarioPadrao ADD infoCota INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("Update FuncionarioPadrao SET infoCota =" & objeSocialValida.RetornaCampoItemID(objeSocialValida.RetornaCampoID("infoCota"), "N"))
            End If

            If Not AuditaBaseDados("GP", "Funcionario", "nrProcJudProvimento", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE Funcionario ADD nrProcJudProvimento INT NOT NULL DEFAULT 0")
            End If
            'TABELA FUNCIONARIO PADRAO
            If Not AuditaBaseDados("GP", "FuncionarioPadrao", "nrProcJudProvimento", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE FuncionarioPadrao ADD nrProcJudProvimento INT NOT NULL DEFAULT 0")
            End If

            ' Both the column and its foreign key are created in the pass that first finds the
            ' column missing.
            If Not AuditaBaseDados("GP", "Funcionario", "ID_FILIAL_ENTIDADEEDUCATIVA", "N", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE Funcionario ADD ID_FILIAL_ENTIDADEEDUCATIVA INT")
                glbSQL = "ALTER TABLE Funcionario ADD CONSTRAINT [FK_FUNC-FILIAL_ENTEDUC] FOREIGN KEY (ID_FILIAL_ENTIDADEEDUCATIVA) REFERENCES FILIAL_ENTIDADEEDUCATIVA(ID)"
                ' A failed constraint logs and returns False without raising, which makes
                ' AtualizaVersao5170109 roll back.
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Function
                End If
            End If

            If Not AuditaBaseDados("GP", "FuncionarioPadrao", "ID_FILIAL_ENTIDADEEDUCATIVA", "N", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE FuncionarioPadrao ADD ID_FILIAL_ENTIDADEEDUCATIVA INT")
                glbSQL = "ALTER TABLE FuncionarioPadrao ADD CONSTRAINT [FK_FUNCP-FILIAL_ENTEDUC] FOREIGN KEY (ID_FILIAL_ENTIDADEEDUCATIVA) REFERENCES FILIAL_ENTIDADEEDUCATIVA(ID)"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Function
                End If
            End If

            ' This depends on EntidadeExterna and Pessoa, whose new keys it references. It runs
            ' only while FuncionarioEstagio lacks ID_ENT_EXT_INST_ENSINO.
            Call AjusteDadosEstagioContrato()

            If Not AuditaBaseDados("GP", "Dependente", "incTrab", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE Dependente ADD incTrab INT NOT NULL DEFAULT 0")
                ' As with infoCota, existing dependants get the item ID for incTrab with code "N",
                ' and only in the pass that adds the column.
                zzzExecutaSqlEmpresa("Update Dependente SET incTrab =" & objeSocialValida.RetornaCampoItemID(objeSocialValida.RetornaCampoID("incTrab"), "N"))
            End If

            ' regPt again serves as the marker for all six Filial columns added with it.
            If Not AuditaBaseDados("GP", "Filial", "regPt", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE Filial ADD regPt INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE Filial ADD contApr INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE Filial ADD nrProcJudAprendiz INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE Filial ADD contEntEd INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE Filial ADD contPCD INT NOT NULL DEFAULT 0")
                zzzExecutaSqlEmpresa("ALTER TABLE Filial ADD nrProcJudPCD INT NOT NULL DEFAULT 0")
            End If

            If Not AuditaBaseDados("GP", "Filial", "DT_DESATIVACAO", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE Filial ADD DT_DESATIVACAO DATETIME")
            End If

            If Not AuditaBaseDados("GP", "Pessoa", "nmSocial", "", 0) Then
                ' Existing rows receive the default single space rather than NULL.
                zzzExecutaSqlEmpresa("ALTER TABLE Pessoa ADD nmSocial Varchar(70) DEFAULT ' '")
            End If

            ' The four process-ID columns, their data translation and the four suspension columns
            ' are all added under the one ID_PROCESSO_CP check.
            If Not AuditaBaseDados("GP", "Verba", "ID_PROCESSO_CP", "", 0) Then
                zzzExecutaSqlEmpresa("ALTER TABLE Verba ADD ID_PROCESSO_CP INT")
                zzzExecutaSqlEmpresa("ALTER TABLE Verba ADD ID_PROCESSO_IRRF INT")
                zzzExecutaSqlEmpresa("ALTER TABLE Verba ADD ID_PROCESSO_FGTS INT")
                zzzExecutaSqlEmpresa("ALTER TABLE Verba ADD ID_PROCESSO_CS INT")

                If AuditaBaseDados_AuditaDB("GP", "Verba", "nrProcessoCP", " ", 0) Then
                    ' This uses the same lookup as InstalacaoFPAS: each of the CP, IRRF, FGTS and
                    ' CS pairs becomes the matching ProcessoAdmJud ID, or NULL when there is no
                    ' match.
                    glbSQL = "UPDATE Verba SET ID_PROCESSO_CP = (SELECT ID"
                    glbSQL = glbSQL & "                            FROM " & strOwnerDbo & "ProcessoAdmJud PAJ"
                    glbSQL = glbSQL & "                           WHERE PAJ.tpProcesso = Verba.tpProcessoCP"
                    glbSQL = glbSQL & "                             AND PAJ.nrProcesso = Verba.nrProcessoCP),"
                    glbSQL = glbSQL & "        ID_PROCESSO_IRRF = (SELECT ID"
                    glbSQL = glbSQL & "                              FROM " & strOwnerDbo & "ProcessoAdmJud PAJ"
                    glbSQL = glbSQL & "                             WHERE PAJ.tpProcesso = Verba.tpProcessoIRRF"
                    glbSQL = glbSQL & "                               AND PAJ.nrProcesso = Verba.nrProcessoIRRF),"
                    glbSQL = glbSQL & "        ID_PROCESSO_FGTS = (SELECT ID"
                    glbSQL = glbSQL & "                              FROM " & strOwnerDbo & "ProcessoAdmJud PAJ"
                    glbSQL = glbSQL & "                             WHERE PAJ.tpProcesso = Verba.tpProcessoFGTS"
                    glbSQL = glbSQL & "                               AND PAJ.nrProcesso = Verba.nrProcessoFGTS),"
                    glbSQL = glbSQL & "        ID_PROCESSO_CS = (SELECT ID"
                    glbSQL = glbSQL & "                              FROM " & strOwnerDbo & "ProcessoAdmJud PAJ"
                    glbSQL = glbSQL & "                             WHERE PAJ.tpProcesso = Verba.tpProcessoCS"
                    glbSQL = glbSQL & "                               AND PAJ.nrProcesso = Verba.nrProcessoCS)"

                    zzzExecutaSqlEmpresa(glbSQL)
                End If

                zzzExecutaSqlEmpresa("ALTER TABLE Verba ADD ID_PROCESSO_SUSPENSAO_CP INT")
                zzzExecutaSqlEmpresa("ALTER TABLE Verba ADD ID_PROCESSO_SUSPENSAO_IRRF INT")
                zzzExecutaSqlEmpresa("ALTER TABLE Verba ADD ID_PROCESSO_SUSPENSAO_FGTS INT")
                zzzExecutaSqlEmpresa("ALTER TABLE Verba ADD ID_PROCESSO_SUSPENSAO_CS INT")

            End If

            ' The old Verba type and number columns are dropped after the translation above, in
            ' the same pattern as InstalacaoFPAS.
            funRemoveStatisticsConstraintsTabela("Verba", 3, "GP")
            ExcluiCampoComDependencias("Verba", "tpProcessoCP", "GP")
            ExcluiCampoComDependencias("Verba", "nrProcessoCP", "GP")
            ExcluiCampoComDependencias("Verba", "tpProcessoIRRF", "GP")
            ExcluiCampoComDependencias("Verba", "nrProcessoIRRF", "GP")
            ExcluiCampoComDependencias("Verba", "tpProcessoFGTS", "GP")
            ExcluiCampoComDependencias("Verba", "nrProcessoFGTS", "GP")
            ExcluiCampoComDependencias("Verba", "tpProcessoCS", "GP")
            ExcluiCampoComDependencias("Verba", "nrProcessoCS", "GP")

            ExcluiCampoComDependencias("TipoFundoPrevidencia", "tpPublAlvo", "GP")
            ExcluiCampoComDependencias("TipoFundoPrevidencia", "descSegDif", "GP")
            ExcluiCampoComDependencias("TipoFundoPrevidencia", "percSeg", "GP")
            ExcluiCampoComDependencias("TipoFundoPrevidencia", "percEnte", "GP")
            ExcluiCampoComDependencias("TipoFundoPrevidencia", "percSupl", "GP")

            Call AjustaCampoRepercuteAvisoPrevioVerba()

            Call AjustaTipoLogradouro()

            ' Certificate-table creation is the last checked step. Its failure returns False
            ' straight away and leaves the whole upgrade uncommitted.
            If Not CriaTabelaCertificado() Then
                V5170109_eSocial_2_2_02 = False
                Exit Function
            End If

            V5170109_eSocial_2_2_02 = True

        Catch ex As Exception
            ' glbSQL is cleared so the logged statement line is blank, and the log does not repeat
            ' whatever statement ran last. Err already carries the caught exception at this point.
            glbSQL = ""
            Call subTrataErro()
        End Try

    End Function
    ''' <summary>
    ''' Creates eSocial_CERTIFICADO_DIGITAL on the main connection when it is absent, running both
    ''' DDL statements through supCreateRecordset. Returns True when the table already existed or
    ''' both statements succeeded. The unique index allows one certificate per registration type and
    ''' number pair.
    ''' </summary>
    Private Function CriaTabelaCertificado() As Boolean

        'Tabela: eSocial_CERTIFICADO_DIGITAL
        CriaTabelaCertificado = False

        If Not AuditaBaseDados("GPG", "eSocial_CERTIFICADO_DIGITAL", "", "", 0) Then

            glbSQL = "CREATE TABLE eSocial_CERTIFICADO_DIGITAL ("
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " TP_INSCRICAO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " NR_INSCRICAO FLOAT NOT NULL,"
            glbSQL = glbSQL & " NM_CERTIFICADO VARCHAR(100) NULL, "
            glbSQL = glbSQL & " DS_SENHA VARCHAR(100) NULL, "
            glbSQL = glbSQL & " NM_ARQUIVO VARCHAR(256) NULL, "
            glbSQL = glbSQL & " SB_CERTIFICADO_DIGITAL IMAGE,"
            glbSQL = glbSQL & " CONSTRAINT PK_eSocial_CERTIFICADO_DIGITAL PRIMARY KEY (ID))"

            'Cria a tabela
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                                  glbPlataforma) <> 0 Then
                Call subTrataErro()
                Exit Function
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_CERTIFICADO_DIGITAL ON eSocial_CERTIFICADO_DIGITAL (TP_INSCRICAO,NR_INSCRICAO)"

            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                                  glbPlataforma) <> 0 Then
                Call subTrataErro()
                Exit Function
            End If

        End If

        CriaTabelaCertificado = True

    End Function
    ''' <summary>
    ''' Creates PROCESSO_ADM_JUD_SUSPENSAO on the main connection when it is absent. Each row
    ''' references a ProcessoAdmJud ID, and the unique index allows one row per process and
    ''' suspension code. Failures are logged only; the caller cannot tell that this step failed.
    ''' </summary>
    Private Sub ProcessoAdmJudSuspensao()

        If Not AuditaBaseDados("GPG", "PROCESSO_ADM_JUD_SUSPENSAO", "", "", 0) Then

            glbSQL = "CREATE TABLE PROCESSO_ADM_JUD_SUSPENSAO ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " ID_PROCESSO INT NOT NULL FOREIGN KEY REFERENCES ProcessoAdmJud(ID),"
            glbSQL = glbSQL & " CD_SUSPENSAO FLOAT NOT NULL,"
            glbSQL = glbSQL & " indSusp INT NOT NULL,"
            glbSQL = glbSQL & " dtDecisao DATE NULL,"
            glbSQL = glbSQL & " indDeposito INT NOT NULL,"
            glbSQL = glbSQL & " PRIMARY KEY(ID))"

            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                                  glbPlataforma) <> 0 Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_PROCESSO_ADM_JUD_SUSPENSAO ON PROCESSO_ADM_JUD_SUSPENSAO (ID_PROCESSO, CD_SUSPENSAO)"

            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                                     glbPlataforma) <> 0 Then
                Call subTrataErro()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Creates a link table that pairs two EntidadeExterna rows: an external entity and its
    ''' educational entity. Both columns get foreign keys to ENTIDADEEXTERNA(ID), and a unique index
    ''' allows each pair once. The steps stop at the first failure after logging it.
    ''' </summary>
    Private Sub EntidadeExtenaXEntidadeEducativa()
        If Not AuditaBaseDados_AuditaDB("GP", "ENTIDADE_EXTERNA_ENT_EDUCATIVA", "", "", 0) Then

            glbSQL = "CREATE TABLE ENTIDADE_EXTERNA_ENT_EDUCATIVA ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " ID_ENTIDADE_EXTERNA INT NOT NULL,"
            glbSQL = glbSQL & " ID_ENTIDADE_EXTERNA_EDUCATIVA INT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_ENTIDADE_EXTERNA_ENT_EDUC PRIMARY KEY (ID))"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE ENTIDADE_EXTERNA_ENT_EDUCATIVA ADD CONSTRAINT [FK_ENT_EXT-ENT_EXT] FOREIGN KEY (ID_ENTIDADE_EXTERNA) REFERENCES ENTIDADEEXTERNA(ID)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE ENTIDADE_EXTERNA_ENT_EDUCATIVA ADD CONSTRAINT [FK_ENT_EXT_ENTEDUC-ENT_EXT] FOREIGN KEY (ID_ENTIDADE_EXTERNA_EDUCATIVA) REFERENCES ENTIDADEEXTERNA(ID)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_ENTIDADE_EXTERNA_ENT_EDUC ON ENTIDADE_EXTERNA_ENT_EDUCATIVA (ID_ENTIDADE_EXTERNA, ID_ENTIDADE_EXTERNA_EDUCATIVA)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Returns a container with the IDs of every EntidadeExterna row with tpInscricao 1 and the
    ''' given number. Returns Nothing when the load fails. pCNPJ is placed in the SQL unquoted, so
    ''' it must be numeric text.
    ''' </summary>
    Private Function ObtemEntidadeExterna(ByVal pCNPJ As String) As clsContainer

        Dim sSQL As String = ""
        Dim objContainer As New clsContainer

        ObtemEntidadeExterna = Nothing

        sSQL = sSQL & "SELECT ID"
        sSQL = sSQL & "  FROM EntidadeExterna"
        sSQL = sSQL & " WHERE tpInscricao = 1 "
        sSQL = sSQL & "   AND nrInscricao = " & pCNPJ
        If objContainer.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemEntidadeExterna = objContainer
        End If
    End Function
    ''' <summary>
    ''' Returns cdPessoa from the first Pessoa row with the given CPF. Returns 0 when the load fails
    ''' or nothing matches, and 0 is what callers then store.
    ''' </summary>
    Private Function ObtemCodigoPessoa(ByVal pCPF As String) As Integer
        Dim sSQL As String = ""
        Dim objContainer As New clsContainer
        ObtemCodigoPessoa = 0
        sSQL = sSQL & "SELECT cdPessoa"
        sSQL = sSQL & "  FROM Pessoa"
        sSQL = sSQL & " WHERE nrCPF = " & pCPF

        If objContainer.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            If Not objContainer.EOF Then
                ObtemCodigoPessoa = objContainer.Fields("cdPessoa").AsInteger
            End If
        End If
    End Function
    ''' <summary>
    ''' Inserts an EntidadeExterna row and returns its identity ID. Returns 0 when the insert fails
    ''' or nothing is read back. cdEntidade is computed inside the INSERT as MAX+1; for example, 57
    ''' gives 58, and an empty table gives 1. The company name fills both nmEntidade and naEntidade,
    ''' tpInscricao is fixed at 1, and cdPessoa and cdLogradouro are stored as 0.
    ''' </summary>
    Private Function InsereEntidadeExterna(ByVal pnmRazaoSocial As String,
                                          ByVal pnrCNPJ As Double,
                                          ByVal pdsEndereco As String,
                                          ByVal pnrEndereco As String,
                                          ByVal pnmBairro As String,
                                          ByVal pnrCep As Integer,
                                          ByVal pcdMunicipio As Integer,
                                          ByVal pcdUF As Integer,
                                          ByVal pcdPais As Integer) As Integer
        Dim sSQL As String = "INSERT INTO EntidadeExterna (cdEntidade, nmEntidade, naEntidade, tpInscricao, nrInscricao,"
        Dim objContainer As New clsContainer
        Dim objBairroBLL As New clsBairroBLL

        sSQL = sSQL & "                    dsEndereco, nrEndereco, cdBairro, cdCep, cdMunicipio, cdUF, cdPais, cdPessoa, cdLogradouro)"
        sSQL = sSQL & " VALUES ((SELECT COALESCE(MAX(cdEntidade), 0) + 1 FROM EntidadeExterna)"
        ' Apostrophes are doubled so names such as "D'Ávila" stay inside their SQL string literal.
        sSQL = sSQL & ",'" & Replace(pnmRazaoSocial, "'", "''") & "'"
        sSQL = sSQL & ",'" & Replace(pnmRazaoSocial, "'", "''") & "'"
        sSQL = sSQL & ",1"
        sSQL = sSQL & "," & pnrCNPJ
        sSQL = sSQL & ",'" & Replace(pdsEndereco, "'", "''") & "'"
        sSQL = sSQL & ",'" & Replace(pnrEndereco, "'", "''") & "'"
        ' The district code is resolved from the district name by clsBairroBLL, scoped to country,
        ' state and city.
        sSQL = sSQL & "," & objBairroBLL.ObtemCodigoBairro(pcdPais, pcdUF, pcdMunicipio, pnmBairro)
        sSQL = sSQL & "," & pnrCep
        sSQL = sSQL & "," & pcdMunicipio
        sSQL = sSQL & "," & pcdUF
        sSQL = sSQL & "," & pcdPais
        sSQL = sSQL & ", 0" 'cdPessoa
        sSQL = sSQL & ", 0" 'cdLogradouro
        sSQL = sSQL & ")"

        If Not supExecutaSQL(sSQL, 512, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
            Exit Function
        End If

        ' @@IDENTITY gives the last identity value produced on this connection, so it is read
        ' immediately after the insert.
        sSQL = "SELECT @@IDENTITY AS ID"

        Call objContainer.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)
        If Not objContainer.EOF Then
            InsereEntidadeExterna = objContainer.FieldByName("ID").AsInteger
        End If
    End Function
    ''' <summary>
    ''' Turns the internship's inline school, agent and supervisor data into references. It adds two
    ''' EntidadeExterna foreign keys and a Pessoa foreign key. For each record with a CNPJ it finds
    ''' or creates the entity and saves its ID. It fills in the supervisor's cdPessoa by CPF, then
    ''' drops the old inline columns. The whole block runs only once, while ID_ENT_EXT_INST_ENSINO
    ''' is missing.
    ''' </summary>
    Private Sub AjusteDadosEstagioContrato()
        Dim objContainer As New clsContainer
        Dim objContainerEntidade As clsContainer
        Dim objBLL As New clsFuncionarioEstagioBLL
        Dim lID As Integer

        If Not AuditaBaseDados("GP", "FuncionarioEstagio", "ID_ENT_EXT_INST_ENSINO", "N", 0) Then

            zzzExecutaSqlEmpresa("ALTER TABLE FuncionarioEstagio ADD ID_ENT_EXT_INST_ENSINO INT")

            glbSQL = "ALTER TABLE FuncionarioEstagio ADD CONSTRAINT [FK_FUNC_EST-ENT_EXT_INST_ENS] FOREIGN KEY (ID_ENT_EXT_INST_ENSINO) REFERENCES ENTIDADEEXTERNA(ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            zzzExecutaSqlEmpresa("ALTER TABLE FuncionarioEstagio ADD ID_ENT_EXT_AGENTE_INTEGR INT")

            glbSQL = "ALTER TABLE FuncionarioEstagio ADD CONSTRAINT [FK_FUNC_EST-ENT_EXT_AGENTE_INT] FOREIGN KEY (ID_ENT_EXT_AGENTE_INTEGR) REFERENCES ENTIDADEEXTERNA(ID)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            zzzExecutaSqlEmpresa("ALTER TABLE FuncionarioEstagio ADD cdPessoaSupervisorEstagio FLOAT")

            ' SQL Server needs the referenced column to be a primary key or unique, so Pessoa gets
            ' PK_Pessoa when it has no primary key before the supervisor foreign key is added.
            If Trim(AuditaNomeChavePrimaria("GP", "Pessoa")) = "" Then
                glbSQL = "ALTER TABLE PESSOA ADD CONSTRAINT PK_Pessoa PRIMARY KEY (cdPessoa)"

                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If

            End If

            glbSQL = "ALTER TABLE FuncionarioEstagio ADD CONSTRAINT [FK_FUNC_EST-PESSOA_SUP_ESTAGIO] FOREIGN KEY (cdPessoaSupervisorEstagio) REFERENCES Pessoa (cdPessoa)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            zzzExecutaSqlEmpresa("ALTER TABLE FuncionarioEstagio ALTER COLUMN vlBolsaEstagio FLOAT")

            ' All internship records are loaded before any inline column is dropped, because the
            ' loop below reads those columns.
            objContainer = objBLL.ObtemTodos()
            objContainer.MoveFirst()
            While Not objContainer.EOF

                'Se tiver algum CNPJ pra inserir
                If (objContainer.Fields("nrCNPJEnsino").AsCurrency > 0 _
                Or objContainer.Fields("nrCNPJAgente").AsCurrency > 0 _
                Or objContainer.Fields("nrCNPJAgente").AsCurrency > 0) Then

                    ' Loads the same record into objBLL by registration number and contract
                    ' sequence, so the IDs set below and Grava apply to this record.
                    objBLL.Obtem(objContainer.Fields("cdMatricula").AsInteger, objContainer.Fields("sqContrato").AsInteger)

                    If objContainer.Fields("nrCNPJEnsino").AsCurrency > 0 Then
                        ' An existing entity with this CNPJ is reused; otherwise one is created
                        ' from this row's school fields. Two interns at the same school therefore
                        ' share one EntidadeExterna ID, with the second record finding the row the
                        ' first one created.
                        objContainerEntidade = ObtemEntidadeExterna(objContainer.Fields("nrCNPJEnsino").AsString)
                        If objContainerEntidade.Count > 0 Then
                            objContainerEntidade.MoveFirst()
                            lID = objContainerEntidade.Fields("ID").AsInteger
                        Else
                            lID = InsereEntidadeExterna(objContainer.Fields("nmRazaoSocialEnsino").AsString,
                                                      objContainer.Fields("nrCNPJEnsino").AsCurrency,
                                                      objContainer.Fields("dsEnderecoEnsino").AsString,
                                                      objContainer.Fields("nrEnderecoEnsino").AsString,
                                                      objContainer.Fields("nmBairroEnsino").AsString,
                                                      objContainer.Fields("nrCepEnsino").AsInteger,
                                                      objContainer.Fields("cdMunicipioEnsino").AsInteger,
                                                      objContainer.Fields("cdUFEnsino").AsInteger,
                                                      objContainer.Fields("cdPaisEnsino").AsInteger)
                        End If
                        ' lID is 0 when InsereEntidadeExterna failed, and that 0 is what gets
                        ' stored.
                        objBLL.ID_ENT_EXT_INST_ENSINO = lID
                    End If

                    If objContainer.Fields("nrCNPJAgente").AsCurrency > 0 Then
                        objContainerEntidade = ObtemEntidadeExterna(objContainer.Fields("nrCNPJAgente").AsString)
                        If objContainerEntidade.Count > 0 Then
                            objContainerEntidade.MoveFirst()
                            lID = objContainerEntidade.Fields("ID").AsInteger
                        Else
                            lID = InsereEntidadeExterna(objContainer.Fields("nmRazaoSocialAgente").AsString,
                                                      objContainer.Fields("nrCNPJAgente").AsCurrency,
                                                      objContainer.Fields("dsEnderecoAgente").AsString,
                                                      objContainer.Fields("nrEnderecoAgente").AsString,
                                                      objContainer.Fields("nmBairroAgente").AsString,
                                                      objContainer.Fields("nrCepAgente").AsInteger,
                                                      objContainer.Fields("cdMunicipioAgente").AsInteger,
                                                      objContainer.Fields("cdUFAgente").AsInteger,
                                                      objContainer.Fields("cdPaisAgente").AsInteger)
                        End If
                        objBLL.ID_ENT_EXT_AGENTE_INTEGR = lID
                    End If

                    ' With no matching Pessoa, the supervisor code becomes 0.
                    If objContainer.Fields("nrCPFSuperfisor").AsCurrency > 0 Then
                        objBLL.cdPessoaSupervisorEstagio = ObtemCodigoPessoa(objContainer.Fields("nrCPFSuperfisor").AsString)
                    End If

                    ' This saves only the records that had at least one CNPJ. The others are left
                    ' unchanged.
                    objBLL.Grava()

                End If

                objContainer.MoveNext()
            End While

            ' The drops come after the loop has copied every record's data, since they remove the
            ' columns the loop reads.
            Call funRemoveStatisticsConstraintsTabela("FuncionarioEstagio", 3, "GP")

            ExcluiCampoComDependencias("FuncionarioEstagio", "nmRazaoSocialEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nrCNPJEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "dsEnderecoEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nrEnderecoEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nmBairroEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nrCepEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "cdMunicipioEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "cdUFEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "UFEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "cdPaisEnsino", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nmRazaoSocialAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nrCNPJAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "dsEnderecoAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nrEnderecoAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nmBairroAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nrCepAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "cdMunicipioAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "cdUFAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "UFAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "cdPaisAgente", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nrCPFSuperfisor", "GP")
            ExcluiCampoComDependencias("FuncionarioEstagio", "nmNomeSupervisor", "GP")

        End If

    End Sub
    ''' <summary>
    ''' Creates the branch-to-educational-entity link table on the company connection when it is
    ''' absent. CD_FILIAL is a plain SMALLINT; ID_ENTIDADE_EXTERNA gets a foreign key to
    ''' ENTIDADEEXTERNA(ID). A unique index allows each branch and entity pair once.
    ''' </summary>
    Private Sub FilialXEntidadeEducativa()

        If Not AuditaBaseDados_AuditaDB("GP", "FILIAL_ENTIDADEEDUCATIVA", "", "", 0) Then

            glbSQL = "CREATE TABLE FILIAL_ENTIDADEEDUCATIVA ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " CD_FILIAL SMALLINT NOT NULL,"
            glbSQL = glbSQL & " ID_ENTIDADE_EXTERNA INT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_FILIAL_ENTIDADEEDUCATIVA PRIMARY KEY (ID))"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE FILIAL_ENTIDADEEDUCATIVA ADD CONSTRAINT [FK_FILIAL_ENTEDUC-ENT_EXT] FOREIGN KEY (ID_ENTIDADE_EXTERNA) REFERENCES ENTIDADEEXTERNA(ID)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If


            glbSQL = "CREATE UNIQUE INDEX UX_FILIAL_ENTIDADEEDUCATIVA ON FILIAL_ENTIDADEEDUCATIVA (CD_FILIAL, ID_ENTIDADE_EXTERNA)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Aligns address types with the eSocial list in three passes. First it copies the abbreviation
    ''' of a matching description. Then it inserts the eSocial types that are missing. Finally it
    ''' fills any abbreviation still NULL with the first three letters of the name in upper case.
    ''' For example, an unmatched 'Travessa' becomes 'TRA'.
    ''' </summary>
    Private Sub AjustaTipoLogradouro()
        Dim objContainer As New clsContainer

        glbSQL = ""
        ' TOP 1 takes a single abbreviation when several eSocial rows share a description. Types
        ' with no match are set to NULL here and are filled by the last pass.
        glbSQL = glbSQL & " UPDATE TipoLogradouro SET naTipoLogradouro = (SELECT TOP 1 DS_SIGLA "
        glbSQL = glbSQL & "                                                 FROM eSocial_TIPO_LOGRADOURO "
        glbSQL = glbSQL & "                                                WHERE DS_DESCRICAO = TipoLogradouro.nmTipoLogradouro) "

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseODBC) Then
            Call subTrataErro()
            Exit Sub
        End If

        glbSQL = ""
        glbSQL = glbSQL & " SELECT DISTINCT A.DS_SIGLA, A.DS_DESCRICAO "
        glbSQL = glbSQL & "   FROM eSocial_TIPO_LOGRADOURO A "
        glbSQL = glbSQL & "   LEFT JOIN TipoLogradouro B ON B.nmTipoLogradouro = A.DS_DESCRICAO "
        ' The anti-join keeps only eSocial descriptions that no TipoLogradouro row uses by name.
        glbSQL = glbSQL & "  WHERE B.cdTipoLogradouro IS NULL "

        If objContainer.LoadFromSQL(glbSQL, glbDatabaseODBC, 0, False) Then
            While Not objContainer.EOF
                glbSQL = "INSERT INTO TIPOLOGRADOURO ("
                glbSQL = glbSQL & " cdTipoLogradouro, "
                glbSQL = glbSQL & " nmTipoLogradouro, "
                glbSQL = glbSQL & " naTipoLogradouro "
                glbSQL = glbSQL & " ) VALUES ( "
                ' MAX+1 is evaluated for each insert, so consecutive inserts see each other and
                ' get consecutive codes.
                glbSQL = glbSQL & " (SELECT MAX(cdTipoLogradouro) + 1 from TIPOLOGRADOURO),"
                glbSQL = glbSQL & "'" & Replace(objContainer.Fields("DS_DESCRICAO").AsString, "'", "''") & "', "
                glbSQL = glbSQL & "'" & Replace(objContainer.Fields("DS_SIGLA").AsString, "'", "''") & "')"

                If Not supExecutaSQL(glbSQL, 0, glbDatabaseODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If
                objContainer.MoveNext()
            End While
        End If

        glbSQL = "UPDATE TIPOLOGRADOURO SET naTipoLogradouro = UPPER(LEFT(nmTipoLogradouro,3)) WHERE naTipoLogradouro IS NULL "

        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' First checks that eSocial_Campo can be read; if not, it logs and skips. Otherwise it asks
    ''' clseSocialEstrutura to populate the eSocial tables for "02.02.02". A failed population is
    ''' logged, and the upgrade carries on.
    ''' </summary>
    Private Sub AtualizaTabelas_eSocial_CAMPO_ITEM()

        Dim srpwork As DAORecordset

        If Not supCreateRecordset("SELECT * FROM eSocial_Campo", 128, glbDatabase, glbDataBaseODBC,
       dbOpenSnapshot, glbPlataforma, srpwork) = 0 Then
            Call subTrataErro()
            Exit Sub
        End If
        ' The probe recordset is used only to test access and is closed straight away.
        srpwork.Close()

        Dim objeSocial As New clseSocialEstrutura
        If Not objeSocial.PopulaTabela("02.02.02") Then
            Call subTrataErro()
        End If

    End Sub
    ''' <summary>
    ''' Runs a statement on the company connection and raises on failure. Callers therefore need no
    ''' return check: the raise either reaches a Catch or an On Error handler.
    ''' </summary>
    Private Sub zzzExecutaSqlEmpresa(ByVal parSQL As String)

        If Not supExecutaSQL(parSQL, 128, glbDatabaseEmpresaODBC) Then
            Call zzzThrowErr()
        End If

    End Sub

    ''' <summary>
    ''' Same as zzzExecutaSqlEmpresa, but on the main connection.
    ''' </summary>
    Private Sub zzzExecutaSql(ByVal parSQL As String)

        If Not supExecutaSQL(parSQL, 128, glbDataBaseODBC) Then
            Call zzzThrowErr()
        End If

    End Sub

    ''' <summary>
    ''' Raises with the driver's message taken from glbMensagemErroODBC. Inside
    ''' V5170109_eSocial_2_2_02 this is caught by the Try, and a raise from a step that runs outside
    ''' that Try goes to L0.
    ''' </summary>
    Private Sub zzzThrowErr()
        Err.Raise(-2147221504, "", glbMensagemErroODBC)
    End Sub

    Private Sub CriarColunaStatusFilaeSocial()

        ' Adds the Status column to the eSocial queue when it is missing. Existing rows get 0.
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "Status", " ", 0) Then

            Call zzzExecutaSql(" ALTER TABLE eSocial_Fila ADD Status SMALLINT NOT NULL DEFAULT 0 ")

        End If

    End Sub

    Private Sub AjustaColunaNr_Inscricao()
        ' When the audit with these arguments fails, Nr_Inscricao is redefined as NVARCHAR(50).
        If Not AuditaBaseDados("GPG", "eSocial_Fila", "Nr_Inscricao", "A", 0) Then

            Call zzzExecutaSql("ALTER TABLE eSocial_Fila alter column Nr_Inscricao NVARCHAR(50)")

        End If
    End Sub

    Private Sub CriarColunaHangfireJobId()
        ' Adds HangfireJobId to the eSocial queue when it is missing, and existing rows get 0.
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "HangfireJobId", " ", 0) Then

            Call zzzExecutaSql(" ALTER TABLE eSocial_Fila ADD HangfireJobId INT NOT NULL DEFAULT 0  ")

        End If
    End Sub
    Private Sub CriaTabelaLog()

        ' Creates the extractor log table on the main connection only when it is absent. A failure
        ' raises through zzzExecutaSql.
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Extrator_Log", "", "", 0) Then

            glbSQL = " CREATE TABLE eSocial_Extrator_Log ( "
            glbSQL = glbSQL & " Id int IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & " Date datetime NOT NULL, "
            glbSQL = glbSQL & " Thread varchar(255) NOT NULL, "
            glbSQL = glbSQL & " Level varchar(50) NOT NULL, "
            glbSQL = glbSQL & " Logger varchar(255) NOT NULL, "
            glbSQL = glbSQL & " Message varchar(4000) NOT NULL, "
            glbSQL = glbSQL & " Exception varchar(2000) NULL, "
            glbSQL = glbSQL & " PRIMARY KEY(Id) "
            glbSQL = glbSQL & " ) "

            Call zzzExecutaSql(glbSQL)

        End If

    End Sub
    ''' <summary>
    ''' Looks in syscolumns and sysobjects for an XML_EVENTO column of type code 241 on
    ''' ESOCIAL_FILA. Only when one is found is the column converted to VARCHAR(max). The conversion
    ''' opens its own begin, rollback and commit while AtualizaVersao5170109's transaction is
    ''' already open, and a failure here only logs nothing and returns.
    ''' </summary>
    Private Sub AjustaTabelaFilaeSocial()

        glbSQL = "Select syscolumns.* , length , sysobjects.xtype"
        glbSQL = glbSQL & " From syscolumns, sysobjects"
        glbSQL = glbSQL & " where syscolumns.id = sysobjects.id and syscolumns.id = sysobjects.id "
        glbSQL = glbSQL & " and sysobjects.Name = 'ESOCIAL_FILA'"
        glbSQL = glbSQL & " and syscolumns.name = 'XML_EVENTO'"
        glbSQL = glbSQL & " and sysobjects.id = syscolumns.id "
        glbSQL = glbSQL & " and syscolumns.xtype = 241"

        Dim snpWork As DAORecordset

        If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, snpWork) = 0 Then
            If Not snpWork.EOF Then

                supBeginTrans()

                glbSQL = "ALTER TABLE eSocial_Fila ALTER COLUMN XML_EVENTO VARCHAR(max)"

                If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                                  glbPlataforma) <> 0 Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            End If
            snpWork.Close()
        End If

    End Sub
    ''' <summary>
    ''' Creates ESOCIAL_EVENTOCARGAINICIAL on the company connection when it is absent and seeds
    ''' eleven events. Resetting locID to 0 numbers them 1 to 11 in call order, with DT_ENVIO NULL.
    ''' The first failure stops the seeding silently.
    ''' </summary>
    Private Sub CriaTabela_eSocialEventoCargaInicial()

        If Not AuditaBaseDados_AuditaDB("GP", "ESOCIAL_EVENTOCARGAINICIAL", " ", " ", 0) Then
            locID = 0

            glbSQL = "CREATE TABLE ESOCIAL_EVENTOCARGAINICIAL ("
            glbSQL = glbSQL & " ID INT NOT NULL,"
            glbSQL = glbSQL & " DS_SIGLALAYOUT VARCHAR(10),"
            glbSQL = glbSQL & " DS_LAYOUT VARCHAR(100),"
            glbSQL = glbSQL & " DT_ENVIO DATETIME,"
            glbSQL = glbSQL & " PRIMARY KEY(ID)"
            glbSQL = glbSQL & ")"

            'Cria a tabela
            If supCreateRecordset(glbSQL, Nothing, Nothing, glbDatabaseEmpresaODBC, dbOpenDynaset,
                                  glbPlataforma) <> 0 Then
                Exit Sub
            End If

            If Not zzzInsere_Evento("S-1000", "Informações do Empregador/Contribuinte") Then
                Exit Sub
            End If
            If Not zzzInsere_Evento("S-1005", "Tabela de Estabelecimentos, Obras de Construção Civil ou Unidades de Órgãos Públicos") Then
                Exit Sub
            End If
            If Not zzzInsere_Evento("S-1010", "Tabela de Rubricas") Then
                Exit Sub
            End If
            If Not zzzInsere_Evento("S-1020", "Tabela de Lotações Tributárias") Then
                Exit Sub
            End If
            If Not zzzInsere_Evento("S-1030", "Tabela de Cargos/Empregos Públicos") Then
                Exit Sub
            End If
            If Not zzzInsere_Evento("S-1035", "Tabela de Carreiras Públicas") Then
                Exit Sub
            End If
            If Not zzzInsere_Evento("S-1040", "Tabela de Funções/Cargos em Comissão") Then
                Exit Sub
            End If
            If Not zzzInsere_Evento("S-1050", "Tabela de Horários/Turnos de Trabalho") Then
                Exit Sub
            End If
            If Not zzzInsere_Evento("S-1060", "Tabela de Ambientes de Trabalho") Then
                Exit Sub
            End If
            If Not zzzInsere_Evento("S-1070", "Tabela de Processos Administrativos/Judiciais") Then
                Exit Sub
            End If

            If Not zzzInsere_Evento("S-2100", "Cadastramento Inicial do Vínculo") Then
                Exit Sub
            End If

        End If

    End Sub
    ''' <summary>
    ''' Sets REPRESC on every Verba row. It becomes 25001 when the row has at least one
    ''' VerbaIncidencia with cdIncidencia 3056 and operation '+', and 25002 otherwise. For example,
    ''' one matching row gives COUNT 1, which gives 25001. A failure raises.
    ''' </summary>
    Private Sub AjustaCampoRepercuteAvisoPrevioVerba()

        glbSQL = "UPDATE VERBA SET REPRESC = (SELECT CASE WHEN COUNT(*) = 0 THEN 25002"
        glbSQL = glbSQL & "                          ELSE 25001"
        glbSQL = glbSQL & "                          END"
        glbSQL = glbSQL & "                     FROM VerbaIncidencia"
        glbSQL = glbSQL & "                    Where VerbaIncidencia.cdverba = VERBA.cdverba"
        glbSQL = glbSQL & "                      AND VerbaIncidencia.cdIncidencia = 3056"
        glbSQL = glbSQL & "                      AND VerbaIncidencia.inOperacao = '+')"

        If Not supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC) Then
            Call zzzThrowErr()
        End If

    End Sub

    ''' <summary>
    ''' Inserts one initial-load event keyed by the next locID, with DT_ENVIO NULL. Returns False
    ''' when supCreateRecordset reports a failure, and logs nothing. The description is quoted as
    ''' given.
    ''' </summary>
    Private Function zzzInsere_Evento(ByVal parSigla As String, ByVal parDescricao As String) As Boolean

        locID = locID + 1

        'Inserindo o registro...
        zzzInsere_Evento = True

        'Faz o DML
        glbSQL = "INSERT INTO ESOCIAL_EVENTOCARGAINICIAL ("
        glbSQL = glbSQL & " ID,"
        glbSQL = glbSQL & " DS_SIGLALAYOUT,"
        glbSQL = glbSQL & " DS_LAYOUT,"
        glbSQL = glbSQL & " DT_ENVIO"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & locID & ","
        glbSQL = glbSQL & "'" & parSigla & "',"
        glbSQL = glbSQL & "'" & parDescricao & "', NULL)"

        If supCreateRecordset(glbSQL, Nothing, Nothing, glbDatabaseEmpresaODBC, dbOpenDynaset,
                              glbPlataforma) <> 0 Then
            zzzInsere_Evento = False
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the whole type-2 diagnostic tree once. Its marker is a 'Tipo de Provimento' row,
    ''' which this routine inserts near its end. The routine deletes the old tree child-first and
    ''' reseeds locID. It adjusts CAMPOBASEDADOS codes 68 and 69, adds codes 340 to 342, then
    ''' inserts the new entries in display order. No step's failure is reported to the caller.
    ''' </summary>
    Private Sub zzzAjustaTabelaDiagnostico()

        If supExisteSQL("SELECT 1 FROM ESOCIAL_DIAGNOSTICO WHERE NM_CAMPO = 'Tipo de Provimento'", Nothing, glbDataBaseODBC) Then
            Exit Sub
        End If

        ' These deletes run child to parent like eSocial_DeletaOpcaoMenuTabela_Diagnostico. Their
        ' results are not checked.
        Call supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario_Conteudo WHERE ID_DIAGNOSTICO_USUARIO in (select ID from eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2))", Nothing, glbDataBaseODBC)
        Call supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2)", Nothing, glbDataBaseODBC)
        Call supExecutaSQL("DELETE FROM ESOCIAL_DIAGNOSTICO WHERE Tp_diagnostico = 2", Nothing, glbDataBaseODBC)
        locID = 0

        ' After the type-2 deletes, MAX(id) covers only the remaining types, so new IDs continue
        ' from there.
        If supCreateRecordset("SELECT COALESCE(max(id), 0) as Id FROM ESOCIAL_DIAGNOSTICO  ",
                          Nothing, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, snpWork) <> 0 Then
            Exit Sub
        End If

        If Not snpWork.EOF Then
            locID = snpWork("ID").Value
        End If
        snpWork.Close()

        ' Field code 68 is redefined as the position date, and the four PosseCargo entries below
        ' point at it. The empty If bodies discard the results.
        If supCreateRecordset(" UPDATE CAMPOBASEDADOS SET dsCampo = 'Data da Posse do Cargo', nmTabela = 'Funcionario', nmCampo = 'dtPosseCargo', tpCampo = 'D', nrTamanho = 10 WHERE cdCampo = 68 ", Nothing, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                              glbPlataforma) <> 0 Then

        End If

        ' Code 69 becomes the RNE issuing body that the ValidarRNE entry below uses.
        If supCreateRecordset(" UPDATE CAMPOBASEDADOS SET dsCampo = 'Orgão Emissor RNE', nmTabela = 'Pessoa', nmCampo = 'nmOrgaoEmissorRNE', tpCampo = 'A', nrTamanho = 15 WHERE cdCampo = 69 ", Nothing, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                              glbPlataforma) <> 0 Then

        End If

        ' Each insert is guarded by an existence check, so reruns do not duplicate codes 340 to
        ' 342. These are the field codes that the OC, CNH and worker-category entries below
        ' reference.
        If Not supExisteSQL("SELECT 1 FROM CAMPOBASEDADOS WHERE cdCampo = 340", Nothing, glbDataBaseODBC) Then
            If supCreateRecordset("INSERT INTO CAMPOBASEDADOS (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) " &
                                    " VALUES (340, 'Orgão Emissor OC', 'GP', 'Pessoa', 'dsOrgaoEmissorOC', 'A', 15, 0, 0, '', '', 'N', '0', '0')", Nothing, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                                  glbPlataforma) <> 0 Then

            End If
        End If

        If Not supExisteSQL("SELECT 1 FROM CAMPOBASEDADOS WHERE cdCampo = 341", Nothing, glbDataBaseODBC) Then
            If supCreateRecordset("INSERT INTO CAMPOBASEDADOS (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) " &
                                    " VALUES (341, 'UF da CNH', 'GP', 'Pessoa', 'cdUFCNH', 'A', 2, 0, 0, '', '', 'N', '0', '0')", Nothing, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                                  glbPlataforma) <> 0 Then

            End If
        End If

        If Not supExisteSQL("SELECT 1 FROM CAMPOBASEDADOS WHERE cdCampo = 342", Nothing, glbDataBaseODBC) Then
            If supCreateRecordset("INSERT INTO CAMPOBASEDADOS (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) " &
                                    " VALUES (342, 'Categoria do Trabalhador', 'GP', 'Funcionario', 'cdVinculoEmpregaticio', 'N', 2, 0, 94, '', '', 'N', '0', '0')", Nothing, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                                  glbPlataforma) <> 0 Then

            End If
        End If

        ' Rows whose field code is 0 are headings at functionality, group or subgroup level. Calls
        ' that omit the last two arguments store IN_VALIDA 0 and rule 'ValidaCampo', while calls
        ' that pass "" store an empty rule name.
        If Not zzzInsere_Diagnostico(2, 1, 0, 0, 0, 0, "Registro de Pessoa") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 0, 0, 1, "Pessoal") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 0, 2, "Informações Pessoais", 0, "") Then
            Exit Sub
        End If

        ' Arguments in order: type 2, functionality 1, group 1, subgroup 1, field 338, display
        ' order 3, label, IN_VALIDA 0, rule name.
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 338, 3, "Nome", 0, "NomePessoa") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 317, 4, "Apelido") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 8, 5, "Data de Nascimento", 0, "DataNascimentoPessoa") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 16, 6, "Cidade e País de Nascimento", 0, "ValidaNacionalidadePessoa") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 22, 7, "Nome do Pai", 0, "NomeGeral") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 23, 8, "Nome da Mãe", 0, "NomeGeral") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 14, 9, "Estado Civil", 0, "EstadoCivil") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 339, 10, "Tipo de Deficiência", 0, "TipoDeficienciaPessoa") Then 'NÂO PODE SER VÁLIDA PORQUE A INFORMAÇÃO PODE OU NÃO SER INFORMADA
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 41, 11, "Telefone", 0, "TelefonesPessoa") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 0, 0, 1, "Documento") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 1, 0, 2, "CPF") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 1, 13, 3, "CPF", 0, "ValidarCPF") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 0, 4, "CTPS") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 9, 5, "Número", 0, "CTPSPessoa") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 10, 6, "Série", 0, "CTPSPessoa") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 11, 7, "UF", 0, "CTPSPessoa") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 29, 8, "Data de Expedição", 0, "CTPSPessoa") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 3, 0, 1, "PIS/PASEP") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 3, 12, 2, "Número", 0, "NumeroPIS") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 3, 37, 3, "Data de Cadastro") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 0, 1, "Identidade") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 18, 2, "Número") Then
            Exit Sub
        End If

        ' The empty argument between the commas keeps the default IN_VALIDA 0 and overrides only
        ' the rule name.
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 26, 3, "Orgão Emissor", , "ValidarRG") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 27, 4, "UF") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 28, 5, "Data de Expedição") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 5, 0, 1, "Registro Nacional de Estrangiero (RNE)") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 5, 69, 2, "Orgão Emissor", , "ValidarRNE") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 6, 0, 1, "Ordem de Classe (OC)") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 6, 340, 2, "Orgão Emissor", , "ValidarOC") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 0, 1, "Carteira Nacional de Habilitação (CNH)") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 341, 2, "UF da CNH", , "ValidarCNH") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 46, 3, "Data de Validade da CNH", , "ValidarCNH") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 334, 4, "Categoria da CNH", , "ValidarCNH") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 3, 0, 0, 1, "Endereço") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 0, 2, "Endereço") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 4, 3, "Tipo de Logradouro", , "ValidarEndereco") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 112, 4, "Endereço", , "ValidarEndereco") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 116, 5, "CEP", , "ValidarEndereco") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 113, 6, "Cidade", , "ValidarEndereco") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 115, 7, "UF", , "ValidarEndereco") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 4, 0, 0, 1, "Formação") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 4, 1, 0, 2, "Grau de Instrução") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 1, 4, 1, 15, 3, "Grau de Instrução", , "ValidaFormacao") Then
            Exit Sub
        End If

        'FUNCIONALIDADE 2
        If Not zzzInsere_Diagnostico(2, 2, 0, 0, 0, 0, "Registro de Contrato") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 0, 0, 1, "Contrato") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 1, 0, 4, "Contrato") Then
            Exit Sub
        End If

        ' Four contract entries share field 68 and rule PosseCargo. They differ only in label and
        ' order, from 5 to 8.
        If Not zzzInsere_Diagnostico(2, 2, 1, 1, 68, 7, "Indicativo de Provimento", , "PosseCargo") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 1, 68, 8, "Tipo de Provimento", , "PosseCargo") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 2, 0, 2, "Escala") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 2, 77, 3, "Escala de Trabalho", , "EscalaDeHorario") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 3, 0, 4, "Cargo") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 3, 68, 5, "Data de Posse do Cargo", , "PosseCargo") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 3, 68, 6, "Data de Nomeação", , "PosseCargo") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 0, 9, "Vínculo") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 59, 10, "Data de opção do FGTS", , "ValidarVinculo") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 64, 11, "Tipo de Regime de Contrato", , "ValidarVinculo") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 64, 12, "Tipo de Previdência", , "ValidarVinculo") Then
            Exit Sub
        End If

        ' Field 342 exists only because of the CAMPOBASEDADOS insert earlier in this routine.
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 342, 13, "Categoria do Trabalhador", , "ValidarVinculo") Then
            Exit Sub
        End If
        'FIM - CONTRATO

        'DEPENDENTE
        If Not zzzInsere_Diagnostico(2, 3, 0, 0, 0, 0, "Registro de Dependentes") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 3, 1, 0, 0, 1, "Dependentes", 0, "") Then
            Exit Sub
        End If
        'Pessoal
        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 0, 2, "Pessoal", 0, "") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 111, 3, "Relação de Dependência", 0, "TipoDependente") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 108, 4, "Nome do Dependente", 0, "NomeDependente") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 109, 5, "Nascimento Dependente", 0, "DataNascimentoDependente") Then
            Exit Sub
        End If

        'Documento
        If Not zzzInsere_Diagnostico(2, 3, 1, 2, 0, 6, "Documento", 0, "") Then
            Exit Sub
        End If

        If Not zzzInsere_Diagnostico(2, 3, 1, 2, 13, 7, "CPF Dependente", 0, "CPFDependente") Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Builds the same ESOCIAL_DIAGNOSTICO insert as Insere_Diagnostico. It runs the statement
    ''' through supCreateRecordset and returns False on failure without logging. The key comes from
    ''' locID, so zzzAjustaTabelaDiagnostico seeds it from MAX(id) first.
    ''' </summary>
    Private Function zzzInsere_Diagnostico(ByVal parTipoDiagnostico As Short, ByVal parFuncionalidade As Short, ByVal parGrupo As Short, ByVal parSubgrupo As Short, ByVal parCampo As Short, ByVal parOrdem As Short, ByVal parNomeCampo As String, Optional ByVal parValida As Short = 0, Optional ByVal parRegra As String = "ValidaCampo") As Boolean

        ' The ID is used up even when the insert fails. zzzAjustaTabelaDiagnostico stops at the
        ' first False, so no later entry reuses it.
        locID = locID + 1

        'Inserindo o registro...
        zzzInsere_Diagnostico = True

        'Faz o DML
        glbSQL = "Insert into ESOCIAL_DIAGNOSTICO ("
        glbSQL = glbSQL & " ID,"
        glbSQL = glbSQL & " TP_DIAGNOSTICO,"
        glbSQL = glbSQL & " CD_FUNCIONALIDADE,"
        glbSQL = glbSQL & " CD_GRUPO,"
        glbSQL = glbSQL & " CD_SUBGRUPO,"
        glbSQL = glbSQL & " CD_CAMPO,"
        glbSQL = glbSQL & " NR_ORDEM,"
        glbSQL = glbSQL & " NM_CAMPO,"
        glbSQL = glbSQL & " IN_VALIDA,"
        glbSQL = glbSQL & " NM_REGRA"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & locID & ","
        glbSQL = glbSQL & parTipoDiagnostico & ","
        glbSQL = glbSQL & parFuncionalidade & ","
        glbSQL = glbSQL & parGrupo & ","
        glbSQL = glbSQL & parSubgrupo & ","
        glbSQL = glbSQL & parCampo & ","
        glbSQL = glbSQL & parOrdem & ","
        glbSQL = glbSQL & "'" & parNomeCampo & "',"
        glbSQL = glbSQL & parValida & ","
        glbSQL = glbSQL & "'" & parRegra & "')"

        ' A nonzero return marks failure. No log line is written, so the caller only sees False.
        If supCreateRecordset(glbSQL, Nothing, Nothing, glbDataBaseODBC, dbOpenDynaset,
                              glbPlataforma) <> 0 Then
            zzzInsere_Diagnostico = False
        End If

    End Function
End Module
