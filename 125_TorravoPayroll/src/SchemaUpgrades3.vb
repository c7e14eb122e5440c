' Upgrades the payroll schema and data to version 5160103, with AtualizaVersao5160103 as the entry
' point that runs a fixed sequence of upgrade steps. Several steps pick a TCE trigger updater by
' the company's state code: each factory reads the code through RetornaSiglaUFEmpresa, assigns the
' shared locFactoryTriggerTCE, and the caller runs AtualizaVersao on it at once. Steps report
' failure through supCreateRecordset's Boolean result and mostly just stop early. The version is
' stamped only after every step has run without raising an error.
' RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert copies recordset rows into work tables whose
' names come from glbTabelaWork1 and glbTabelaWork2.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT

Partial Module SchemaUpgrades3

    ''' <summary>
    ''' Target table for motive rows in the insert helper; it must hold a real table name before
    ''' that helper runs.
    ''' </summary>
    Dim glbTabelaWork1 As String = ""
    ''' <summary>
    ''' Target table for interval rows in the insert helper, under the same rule as glbTabelaWork1.
    ''' </summary>
    Dim glbTabelaWork2 As String = ""

    Dim ArrayMAI() As typMotivoAfastamento_Refaz

    ''' <summary>
    ''' Holds the updater chosen by the most recent factory call. Each factory overwrites it, so the
    ''' AtualizaVersao call must come right after the factory that prepared it.
    ''' </summary>
    Dim locFactoryTriggerTCE As clsTriggerTCE_DB

    ''' <summary>
    ''' Chooses the ES-specific updater only when the lookup returns exactly "ES". A failed lookup
    ''' returns the function's default value, so it falls to the generic class.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()

        If RetornaSiglaUFEmpresa() = "ES" Then
            locFactoryTriggerTCE = New clsTriggerTCEES_Versao
        Else
            locFactoryTriggerTCE = New clsTriggerTCE_DBClass
        End If

    End Sub

    ''' <summary>
    ''' Two-step lookup. The company/branch join in the company database gives cdPais and cdUF from
    ''' its first row, then UnidadeFederacao in the main database gives sgUF. If a query fails or
    ''' finds no row, the function returns without assigning a result.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim snpUF As VBLibrary.DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        ' The recordset comes back through snpUF. The second query passes no recordset argument,
        ' and its result is then read from glbSnapShot.
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpUF) Then
            Exit Function
        End If

        If Not snpUF.EOF Then

            glbSQL = "SELECT * FROM UnidadeFederacao"
            ' Codes are joined unquoted, so they must be numeric. cdPais 1 and cdUF 8 give "WHERE
            ' cdPais = 1 AND cdUF =8".
            glbSQL = glbSQL & " WHERE cdPais = " & snpUF("cdPais").Value
            glbSQL = glbSQL & " AND   cdUF =" & snpUF("cdUF").Value

            If Not supCreateRecordset(glbSQL, False, glbDataBase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Function
            End If

            If Not glbSnapShot.EOF Then

                RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value

            End If

            glbSnapShot.Close()
        End If

        snpUF.Close()

    End Function

    ''' <summary>
    ''' Logs the statement last stored in glbSQL, then the error number and message, to locFile. The
    ''' log is only useful if glbSQL was set by the failing step.
    ''' </summary>
    Private Sub subTrataErro()

        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, glbSQL)

        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

    End Sub

    ''' <summary>
    ''' Runs every 5160103 upgrade step in a fixed order and stamps the version only after all of
    ''' them finish.
    ''' </summary>
    Public Sub AtualizaVersao5160103()

        ' A raised error jumps to the label at the end. The remaining steps and the version stamp
        ' are skipped, and nothing is logged here.
        On Error GoTo TrataErro

        ' The ES trigger update runs first, ahead of the leave-history and reference-data steps.
        FactoryTriggerTCE_Initialize()
        locFactoryTriggerTCE.AtualizaVersao()

        ' The four 264214 steps run together in this order: history, movements, resequencing, then
        ' the check for future leaves.
        VI_MovimentoAfastamentoHistorico_264214()
        VI_MovimentoAfastamento_264214()
        VI_MovimentoAfastamentoReseq_264214()
        VI_VerificaAfastamentoFuturo_264214()

        VI_AtualizaMotivosDesligamentoHomologanet()
        VI_AtualizaVerbasHomologanet()
        VI_AtualizaDeParaDesligamentoHomologanet()
        VI_AtualizaDeParaVerbasHomologanet()
        subAtualizaRotinasAnuais()

        VI_Altera_ComprovanteRendimentos_cdPessoa_Int_para_Float()

        ' The 5150506 and 5150507 factories both pick the SP updater. Each pass sets the field,
        ' runs the update and clears the field before the next factory.
        FactoryTriggerTCE_Initialize_5150506()
        locFactoryTriggerTCE.AtualizaVersao()
        locFactoryTriggerTCE = Nothing

        FactoryTriggerTCE_Initialize_5150507()
        locFactoryTriggerTCE.AtualizaVersao()
        locFactoryTriggerTCE = Nothing

        VI_Altera_PlanoBeneficiarioDep_cdPessoa_Int_para_FLOAT()
        AlterVerbaSqCalculoColumn()
        zzzPortalServidor_ModelosComprovanteRendimentosPadrao()
        AlteraVinculoAddCategoriaESocial()
        CorrigeOrtografiaRecolhimento()
        VI_CamposCalculadosMesAno_Escala_Historico()

        ' Same factory, run and clear pattern as the two calls above.
        FactoryTriggerTCE_Initialize_Versao_DORVOLIX()
        locFactoryTriggerTCE.AtualizaVersao()
        locFactoryTriggerTCE = Nothing

        VI_TamanhoNomePessoa_293704()
        VI_ActiveDirectory()
        VI_Inicializa_cdTipoLogradouro_EntidadeExterna()
        VI_AdicionaCampo_eSocial_CampoItem()

        ' The company database is stamped only when the main database stamp succeeds. Both
        ' arguments carry the same version number.
        If supAtualizaVersao(5160103, 5160103) Then
            AtualizaVersaoEmpresa(5160103, 5160103)
        End If

' Normal completion also falls through this label. The sub ends here with no error handling of its
' own.
TrataErro:

    End Sub

    ''' <summary>
    ''' Inserts every row from snpWork's current position to EOF into a work table, with a
    ''' DT_VIGENCIA value placed before the copied columns. When parTabela is "MotivoAfastamento",
    ''' motive columns go to glbTabelaWork1. Any other value copies interval columns into
    ''' glbTabelaWork2.
    ''' </summary>
    Private Sub RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(ByVal snpWork As VBLibrary.DAORecordset, ByVal parTabela As String, ByVal parData As String)


        Dim strInsert As String = ""

        If parTabela = "MotivoAfastamento" Then
            Do While Not snpWork.EOF
                strInsert = "INSERT INTO " & glbTabelaWork1

                strInsert = strInsert & "("
                strInsert = strInsert & " DT_VIGENCIA"
                strInsert = strInsert & ",cdAfastamento"
                strInsert = strInsert & ",dsAfastamento"
                strInsert = strInsert & ",cdTipoMedia"
                strInsert = strInsert & ",inSexo"
                strInsert = strInsert & ",cdVerbaAfastamentoAno"
                strInsert = strInsert & ",nrMesCalculo"
                strInsert = strInsert & ",inBloqueioMvtoAfast"
                strInsert = strInsert & ",inPagaSalFamInicio"
                strInsert = strInsert & ",inAfastMaternidadeFundoPrev"
                strInsert = strInsert & ",inMovimentoCedencia"
                strInsert = strInsert & ",nrOcorrencias"
                strInsert = strInsert & ",inAcaoOcorrencias"
                strInsert = strInsert & ",inConsideraCIDAfastamento"
                strInsert = strInsert & ",inAuxilioDoencaINSS"
                strInsert = strInsert & ",cdSefipReincidencia"
                strInsert = strInsert & ",inParticipaSefip"
                strInsert = strInsert & ",nrDiasReincidenciaAfast"
                strInsert = strInsert & ") VALUES ("

                ' An empty parData builds a month/01/year literal from the row's nrMes and nrAno,
                ' which is the first day of the row's month. Otherwise parData is placed between
                ' the # delimiters unchanged, so it must already be in a form that a #...# date
                ' literal accepts.
                If parData = "" Then
                    strInsert = strInsert & " #" & snpWork("nrMes").Value & "/01/" & snpWork("nrAno").Value & "#"
                Else
                    strInsert = strInsert & " #" & parData & "#"
                End If

                strInsert = strInsert & "," & snpWork("cdAfastamento").Value
                ' Text columns go through funSQLAjustaString. Numeric columns are joined raw, so
                ' their values must already be valid SQL numbers.
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("dsAfastamento").Value)
                strInsert = strInsert & "," & snpWork("cdTipoMedia").Value
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inSexo").Value)
                strInsert = strInsert & "," & snpWork("cdVerbaAfastamentoAno").Value
                strInsert = strInsert & "," & snpWork("nrMesCalculo").Value
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inBloqueioMvtoAfast").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inPagaSalFamInicio").Value)
                strInsert = strInsert & "," & snpWork("inAfastMaternidadeFundoPrev").Value
                strInsert = strInsert & "," & snpWork("inMovimentoCedencia").Value
                ' These two nullable columns become a literal NULL, while inAuxilioDoencaINSS
                ' below falls back to 0 instead.
                strInsert = strInsert & "," & If(IsNull(snpWork("nrOcorrencias").Value), "NULL", snpWork("nrOcorrencias").Value)
                strInsert = strInsert & "," & If(IsNull(snpWork("inAcaoOcorrencias").Value), "NULL", snpWork("inAcaoOcorrencias").Value)
                strInsert = strInsert & "," & snpWork("inConsideraCIDAfastamento").Value
                strInsert = strInsert & "," & If(IsNull(snpWork("inAuxilioDoencaINSS").Value), 0, snpWork("inAuxilioDoencaINSS").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("cdSefipReincidencia").Value)
                strInsert = strInsert & "," & snpWork("inParticipaSEFIP").Value
                strInsert = strInsert & "," & snpWork("nrDiasReincidenciaAfast").Value
                strInsert = strInsert & ")"

                ' Runs against the work database through its ODBC connection. The first failed
                ' insert ends the loop, keeps the rows already inserted and leaves snpWork on the
                ' failing row.
                If Not supCreateRecordset(strInsert, False, Nothing, glbDataBaseWorkODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                    Exit Do
                End If

                snpWork.MoveNext()
            Loop

        Else

            ' Interval branch: the same row-by-row copy, keyed by cdAfastamento plus sqIntervalo.
            Do While Not snpWork.EOF
                strInsert = "INSERT INTO " & glbTabelaWork2

                strInsert = strInsert & "("
                strInsert = strInsert & " DT_VIGENCIA"
                strInsert = strInsert & ",cdAfastamento"
                strInsert = strInsert & ",sqIntervalo"
                strInsert = strInsert & ",nrDiasDe"
                strInsert = strInsert & ",nrDiasAte"
                strInsert = strInsert & ",inPagaProporcionalV"
                strInsert = strInsert & ",inPerdeVAleTransporte"
                strInsert = strInsert & ",inPerdeTempoServico"
                strInsert = strInsert & ",inPerdeFerias"
                strInsert = strInsert & ",inPerde13Sal"
                strInsert = strInsert & ",inPagaProporcional"
                strInsert = strInsert & ",inPerdeAdiantamento"
                strInsert = strInsert & ",inPerdeContribSindical"
                strInsert = strInsert & ",cdFGTS"
                strInsert = strInsert & ",inSuspendeFerias"
                strInsert = strInsert & ",inGeraVacancia"
                strInsert = strInsert & ",inDeduzHorasTrab"
                strInsert = strInsert & ",cdRais"
                strInsert = strInsert & ",inAvaliacao"
                strInsert = strInsert & ",inPerde14Sal"
                strInsert = strInsert & ",cdFGTSRetorno"
                strInsert = strInsert & ",inInterrompeFerias"
                strInsert = strInsert & ",cdVerbaHorasDia"
                strInsert = strInsert & ",cdVerbaHorasExced"
                strInsert = strInsert & ",cdVerbaHorasNot"
                strInsert = strInsert & ",cdVerbaHorasNotExced"
                strInsert = strInsert & ",inNaoAlteraPeriodoFerias"
                strInsert = strInsert & ",inContaAte31"
                strInsert = strInsert & ",inContaFevAte30"
                strInsert = strInsert & ") VALUES ("

                ' Same date rule as in the motive branch.
                If parData = "" Then
                    strInsert = strInsert & " #" & snpWork("nrMes").Value & "/01/" & snpWork("nrAno").Value & "#"
                Else
                    strInsert = strInsert & " #" & parData & "#"
                End If

                strInsert = strInsert & "," & snpWork("cdAfastamento").Value
                strInsert = strInsert & "," & snpWork("sqIntervalo").Value
                strInsert = strInsert & "," & snpWork("NrDiasDe").Value
                strInsert = strInsert & "," & snpWork("NrDiasAte").Value
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inPagaProporcionalV").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inPerdeValeTransporte").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inPerdeTempoServico").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inPerdeFerias").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inPerde13Sal").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inPagaProporcional").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inPerdeAdiantamento").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inPerdeContribSindical").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("cdFGTS").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inSuspendeFerias").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inGeraVacancia").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inDeduzHorasTrab").Value)
                strInsert = strInsert & "," & snpWork("cdRais").Value
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inAvaliacao").Value)
                strInsert = strInsert & "," & snpWork("inPerde14Sal").Value
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("cdFGTSRetorno").Value)
                strInsert = strInsert & "," & funSQLAjustaString(snpWork("inInterrompeFerias").Value)
                strInsert = strInsert & "," & snpWork("cdVerbaHorasDia").Value
                strInsert = strInsert & "," & snpWork("cdVerbaHorasExced").Value
                strInsert = strInsert & "," & snpWork("cdVerbaHorasNot").Value
                strInsert = strInsert & "," & snpWork("cdVerbaHorasNotExced").Value
                strInsert = strInsert & "," & TrataNulo(snpWork("inNaoAlteraPeriodoFerias").Value, "V")
                strInsert = strInsert & "," & snpWork("inContaAte31").Value
                strInsert = strInsert & "," & snpWork("inContaFevAte30").Value
                strInsert = strInsert & ")"

                ' Same stop-on-first-failure behaviour as in the motive branch.
                If Not supCreateRecordset(strInsert, False, Nothing, glbDataBaseWorkODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                    Exit Do
                End If

                snpWork.MoveNext()
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Rewrites the description of recolhimento code 115 in the company database. It is skipped
    ''' when the audit check returns 0 for the Recolhimento table. The UPDATE sets a constant, so
    ''' running it again gives the same result.
    ''' </summary>
    Private Sub CorrigeOrtografiaRecolhimento()

        If AuditaBaseDados_AuditaDB("GP", "Recolhimento") = 0 Then
            Exit Sub
        End If

        If Not supCreateRecordset(
            "UPDATE Recolhimento SET DsRecolhimento = 'Recolhimento ao FGTS e Informacoes a Previdencia Social (No prazo ou em atraso)'" &
            " WHERE CdRecolhimento  = 115",
            128,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.snpExecuta,
            glbPlataforma
            ) Then
            ' A failed update sets glbRelatorioCancelado, and AtualizaVersao5160103 does not check
            ' it before moving on.
            glbRelatorioCancelado = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Picks the SP updater when the state code is "SP", otherwise the generic class.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize_5150506()

        If RetornaSiglaUFEmpresa() = "SP" Then
            locFactoryTriggerTCE = New clsTriggerTCESP_Versao
        Else
            locFactoryTriggerTCE = New clsTriggerTCE_DBClass
        End If

    End Sub

    ''' <summary>
    ''' Same selection as the 5150506 factory.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize_5150507()

        If RetornaSiglaUFEmpresa() = "SP" Then
            locFactoryTriggerTCE = New clsTriggerTCESP_Versao
        Else
            locFactoryTriggerTCE = New clsTriggerTCE_DBClass
        End If

    End Sub

    ''' <summary>
    ''' Adds NM_ACTIVE_DIRECTORY to Pessoa in each company database listed in Rolempresas, then
    ''' makes sure ParametrosGP in the main database has its three AD columns. Both parts check
    ''' before they change anything, so a second run makes no changes.
    ''' </summary>
    Private Sub VI_ActiveDirectory()

        Dim rsEmpresa As VBLibrary.DAORecordset
        Dim snp1 As VBLibrary.DAORecordset

        If Not supCreateRecordset("Select * From Rolempresas", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rsEmpresa) Then
            Exit Sub
        End If

        ' Each Rolempresas row names a physical database. Queries use three-part names through the
        ' company connection.
        Do While Not rsEmpresa.EOF

            'Validação do campo NM_ACTIVE_DIRECTORY
            If Not supCreateRecordset("SELECT syscolumns.name, length" & _
                                  " From " & rsEmpresa("nmFisicoDB").Value & _
                                  ".dbo.syscolumns, " & rsEmpresa("nmFisicoDB").Value & ".dbo.sysobjects" & _
                                  " Where syscolumns.id = sysobjects.id" & _
                                  " AND syscolumns.id = sysobjects.id" & _
                                  " AND sysobjects.xtype = 'U'" & _
                                  " AND sysobjects.Name = 'Pessoa'" & _
                                  " AND syscolumns.name = 'NM_ACTIVE_DIRECTORY'" & _
                                  " AND sysobjects.id = syscolumns.id;", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snp1) Then
                ' A failure here leaves the whole sub, which skips the remaining companies and the
                ' ParametrosGP part.
                Exit Sub
            End If

            ' EOF means the column is absent, so it is added as a nullable VARCHAR(50).
            If snp1.EOF Then

                If Not supCreateRecordset("ALTER TABLE " & rsEmpresa("nmFisicoDB").Value & ".dbo.Pessoa ADD NM_ACTIVE_DIRECTORY VARCHAR(50) NULL", _
                False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' Closed on each pass so that snp1 can be reused for the next company.
            snp1.Close()

            rsEmpresa.MoveNext()

        Loop

        rsEmpresa.Close()

        ' Creates the table with all three columns when it is missing. Otherwise each column is
        ' checked and added on its own.
        If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP") Then

            glbSQL = "CREATE TABLE ParametrosGP ("
            glbSQL = glbSQL & " AD_ADMIN varchar(256) NULL,"
            glbSQL = glbSQL & " AD_PWD varchar(256) NULL,"
            glbSQL = glbSQL & " AD_EMAIL varchar(256) NULL)"

            If Not supCreateRecordset(glbSQL, False, glbDataBase, glbDataBaseODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                Exit Sub
            End If
        Else
            ' A failed ALTER here does not stop the checks for the next columns.
            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_ADMIN", "A") Then
                glbSQL = "ALTER TABLE ParametrosGP ADD AD_ADMIN VARCHAR(256) NULL "

                If Not supCreateRecordset(glbSQL, False, glbDataBase, glbDataBaseODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                End If
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_PWD", "A") Then
                glbSQL = "ALTER TABLE ParametrosGP ADD AD_PWD VARCHAR(256) NULL "

                If Not supCreateRecordset(glbSQL, False, glbDataBase, glbDataBaseODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                End If
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_EMAIL", "A") Then
                glbSQL = "ALTER TABLE ParametrosGP ADD AD_EMAIL VARCHAR(256) NULL "

                If Not supCreateRecordset(glbSQL, False, glbDataBase, glbDataBaseODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                End If
            End If

        End If


    End Sub

End Module
