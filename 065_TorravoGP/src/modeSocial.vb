' Collects the payroll system's eSocial support routines: licence and per-inscription feature
' checks, lookup-screen setup, pre-payroll validations, company-grouping maintenance,
' cross-database queries, the diagnostic catalogue seed and the launch of the external extractor
' programs. Most routines build SQL text, run it through supCreateRecordset, supConsultaSQL or
' supExecutaSQL, read the DAO recordset and fall back to a default (False, 0, Nothing or an empty
' string) when a query cannot run. Shared state flows through globals: glbTpInscricao and
' glbNrInscricao, set by InicializaTpNrInscricaoEmpresa, scope most eSocial_Parametros queries,
' and glbSQL and glbSnapShot are reused scratch values. GPview_eSocial_Empresa, read by many
' routines here, is built by Cria_Visao_eSocial, which first stamps each company database as
' original or copy and then rebuilds that view and the person, employee and dependent views that
' union every qualifying company database.
Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Model
Imports GARMETIX.GP.AcessoDados
Imports SUControls.SUAberturaTela
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports System.IO
Imports System.Reflection
Imports System.Globalization

Public Module modeSocial
    Public Const GERANDO_INFORMACOES_ESOCIAL = "Gerando informações para o eSocial..."
    ''' <summary>
    ''' Inscription type and number of the current company, loaded by InicializaTpNrInscricaoEmpresa
    ''' (0 and 0 when the company is not found) and concatenated into the WHERE clauses of
    ''' eSocial_Parametros and process queries; HabilitaTokenVerifica_eSocial also uses both as part
    ''' of its decryption key.
    ''' </summary>
    Public glbTpInscricao As Short
    Public glbNrInscricao As Double
    Public glbDiagnosticoEmpregadoFinalizado As Boolean
    Public glbDiagnosticoEmpregadorFinalizado As Boolean

    ''' <summary>
    ''' Last diagnostic ID handed out: AjustaTabelaDiagnostico seeds it with the table's current
    ''' maximum and zzzInsere_Diagnostico increments it before each insert, so IDs continue from
    ''' that maximum in call order.
    ''' </summary>
    Private locID As Integer

    Private m_clsDLLSocialFila As clsDLLeSocialFila
    ''' <summary>
    ''' Reading the property creates the queue component on first use; assigning Nothing makes the
    ''' next read build a fresh instance, and assigning another instance replaces the one used by
    ''' the layout-version query, the readiness check and the extractor command builders.
    ''' </summary>
    Public Property eSocialFila As clsDLLeSocialFila
        Get
            If (m_clsDLLSocialFila Is Nothing) Then
                m_clsDLLSocialFila = New clsDLLeSocialFila()
            End If
            Return m_clsDLLSocialFila
        End Get
        Set(value As clsDLLeSocialFila)
            m_clsDLLSocialFila = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the ID of the ProcessoAdmJud row matching inscription, process type and number, or 0
    ''' when nothing matches; only the first row read is used. The process number is the only text
    ''' value and has its single quotes doubled, e.g. 12'3 is sent as '12''3'.
    ''' </summary>
    Public Function eSocial_Valida_ProcessoJudicial(PtpInscricao As Short, PnrInscricao As Double, PnrProcesso As String, PtpProcesso As Short) As Integer

        'Serão informados os processos referentes à matrícula do servidor efetivo ou militar    
        glbSQL = "SELECT nrProcesso, PAJ.ID FROM ProcessoAdmJud PAJ left join eSocial_CampoItem SCI on (SCI.ID = PAJ.tpProcesso)"
        glbSQL += " WHERE tpInscricao = " & PtpInscricao
        glbSQL += " AND nrInscricao = " & PnrInscricao
        glbSQL += " AND PAJ.tpProcesso = " & PtpProcesso
        glbSQL += " AND PAJ.nrProcesso = '" & Replace(PnrProcesso, "'", "''") & "'"

        Dim codigo As Integer = 0
        Dim snpWork As DAORecordset
        supConsultaSQL(glbSQL, 0, glbDatabase, snpWork)
        If Not snpWork.EOF Then
            codigo = CInt(snpWork.Fields("ID").Value)
        End If
        snpWork.Close()

        eSocial_Valida_ProcessoJudicial = codigo
        Return eSocial_Valida_ProcessoJudicial

    End Function

    ''' <summary>
    ''' Delegates to the shared queue component, creating it on first use through the eSocialFila
    ''' property.
    ''' </summary>
    Public Function ObterVersaoLayoutAtual() As EnumVersaoLayout
        Return eSocialFila.ObterVersaoLayoutAtual()
    End Function

    ''' <summary>
    ''' Runs up to three checks for the current inscription and returns the message of the last
    ''' check that finds rows, because each later hit overwrites the earlier text; e.g. when both
    ''' MovimentoMultiploVinculo and MovimentoFixo have rows, only the MovimentoFixo message comes
    ''' back. With no hits, no parameter row or a failed query it returns Nothing, which
    ''' eSocial_validacoesCalculoFolha filters out.
    ''' </summary>
    Public Function eSocial_ValidadeMultiploVinculo() As String
        'verificado, varíavel de texto válida no ESocial
        Dim snpWork, snpInfo As DAORecordset

        ' Parameters are read through the GPG-side connection (glbDatabase) for the current
        ' inscription; when no row exists the movement checks are skipped and Nothing is returned.
        If Not supCreateRecordset("SELECT * FROM eSocial_Parametros" &
                              " where tpInscricao = " & glbTpInscricao &
                              " And nrInscricao = " & glbNrInscricao _
                              , 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma,
                                                                                                              snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            ' The movement tables live in the company database (glbDataBaseEmpresa). The reference
            ' date is embedded as a #mm/dd/yyyy# literal, and a null DT_TERMINO is replaced by
            ' 31/12/2999, so a record with only a start date counts as active for every reference
            ' date on or after that start.
            If Not supCreateRecordset("Select *" &
                   " From MovimentoMultiploVinculo " &
                   " Where TP_INSCRICAO = " & snpWork.Fields("tpInscricao").Value &
                   " And NR_INSCRICAO = " & snpWork.Fields("nrInscricao").Value &
                   " And " & "#" & Format6(glbDtRef, "mm/dd/yyyy") & "#" &
                   " Between DT_INICIO and COALESCE(DT_TERMINO, '31/12/2999')" _
                   ,
           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma, snpInfo) Then

                    Exit Function

                End If

            If Not snpInfo.EOF Then
                eSocial_ValidadeMultiploVinculo = "Existe Movimento de Múltiplo Vínculo para a mesma inscrição " & Format6(snpWork.Fields("nrInscricao").Value, "000\.000\.000/0000-00")

            End If

            snpInfo.Close()

            ' This check has no date filter: any MovimentoVariavel row for verba 1039 or 1042 in
            ' the company database is enough to produce the message.
            If Not supCreateRecordset("Select *" &
                                  " From MovimentoVariavel " &
                                  " Where cdVerba IN (1039,1042)" _
                                  , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma, snpInfo) Then

                Exit Function

            End If

            If Not snpInfo.EOF Then
                eSocial_ValidadeMultiploVinculo = "Existe Movimento Variável para as verbas 1039 ou 1042."

            End If

            snpInfo.Close()

            ' Fixed movements are filtered by validity the same way as the multiple-link query,
            ' with a null dtFinalValidade read as open-ended.
            If Not supCreateRecordset("Select *" &
                                  " From MovimentoFixo " &
                                  " Where cdVerba IN (1039,1042)" &
                                  " And " & "#" & Format6(glbDtRef, "mm/dd/yyyy") & "#" &
                                  " Between dtInicioValidade and COALESCE(dtFinalValidade, '31/12/2999')" _
                                  , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma, snpInfo) Then

                Exit Function

            End If

            If Not snpInfo.EOF Then
                eSocial_ValidadeMultiploVinculo = "Existe Movimento Fixo para as verbas 1039 ou 1042."
            End If

            snpInfo.Close()

        End If

        snpWork.Close()

    End Function

    ''' <summary>
    ''' The result depends only on supLeLicencaModulos; both parameters are ignored, so passing
    ''' "Eventos" or any form name does not narrow the check. Callers in this module treat 0 as not
    ''' licensed.
    ''' </summary>
    Public Function funHabilitaeSocial(Optional parFunc As Object = "SEMTAGESOCIAL",
       Optional parMsg As Boolean = False) As Short

        Return CShort(supLeLicencaModulos(7, False))

    End Function

    ''' <summary>
    ''' Clears dtEnvioFila_eSocial for one competência, matrícula and contract in
    ''' FichaFinanceiraHeaderCalculo. Returns True only when the UPDATE runs; a failed statement
    ''' returns False without a message, while an exception shows the translated error and also
    ''' returns False because the result was set to False first.
    ''' </summary>
    Public Function funFichaFinanceiraHeaderCalculo_SetNullDtEnvioFila(pardtCompetencia As Date, parCdMatricula As Integer, parSqContrato As Short) As Boolean

        Try
            funFichaFinanceiraHeaderCalculo_SetNullDtEnvioFila = False

            If Not supCreateRecordset(" UPDATE FichaFinanceiraHeaderCalculo" &
                                      " SET dtEnvioFila_eSocial = Null" &
                                      " WHERE dtCompetencia = " & pardtCompetencia &
                                      " AND cdMatricula = " & parCdMatricula &
                                      " AND sqContrato = " & parSqContrato, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbConsistent, glbPlataforma) Then

                Exit Function
            End If

            funFichaFinanceiraHeaderCalculo_SetNullDtEnvioFila = True

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    ''' <summary>
    ''' Looks up the physical database name for a company code in RolEmpresas; an empty string comes
    ''' back when the query fails or the code is absent, and eSocial_validacoesCalculoFolha uses
    ''' that empty value to skip the original-company check.
    ''' </summary>
    Public Function BancoDadosNomeFisico(parCdEmpresa As Short) As String
        Dim iSQL As String
        Dim snpWork As DAORecordset
        Dim tmpNomeFisico As String

        iSQL = "SELECT * FROM RolEmpresas where cdEmpresa = " & parCdEmpresa

        tmpNomeFisico = ""

        If Not supCreateRecordset(iSQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly,
              glbPlataforma, snpWork) Then

            BancoDadosNomeFisico = tmpNomeFisico
            Exit Function

        End If

        If Not snpWork.EOF Then
            tmpNomeFisico = snpWork.Fields("nmFisicoDB").Value
        End If

        snpWork.Close()

        BancoDadosNomeFisico = tmpNomeFisico

    End Function
    ''' <summary>
    ''' Returns -1 (VB True as Short) or 0. The query passes no recordset argument, so its rows are
    ''' read from the shared glbSnapShot; ordering by sqHabilitacao DESC puts the highest sequence
    ''' for the reference month and tpCalculo 9 first, and only that row is examined.
    ''' </summary>
    Public Function eSocial_CalculoFechado() As Short

        eSocial_CalculoFechado = 0

        glbSQL = "SELECT * FROM HabilitacaoCalculo "

        glbSQL = glbSQL & " WHERE HabilitacaoCalculo.dtCompetencia = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"

        glbSQL = glbSQL & " AND HabilitacaoCalculo.tpCalculo = 9"

        glbSQL = glbSQL & " ORDER BY dtCompetencia,tpCalculo,sqHabilitacao DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma) Then
            Exit Function
        End If

        If (Not glbSnapShot.EOF) Then
            ' Only a row with filter option 'T' and status 'C' or 'E' counts as closed; e.g. T
            ' with C gives -1, while T with any other status, or any other filter option, gives 0.
            If glbSnapShot.Fields("inOpcaoFiltragem").Value = "T" Then
                If glbSnapShot.Fields("INSITUACAO").Value = "C" Or glbSnapShot.Fields("INSITUACAO").Value = "E" Then
                    eSocial_CalculoFechado = -1
                End If
            End If
        End If

        glbSnapShot.Close()

    End Function
    ''' <summary>
    ''' Configures the generic lookup screen through globals and then opens it with
    ''' supConsultaTabela. glbCampo, glbNomeColunas and glbTamanhoColunas are positional lists whose
    ''' nth entries belong together, glbRetorno names the columns handed back, and glbParametro,
    ''' glbParametro1 and glbParametroIndMatProc act as optional filters the caller sets before the
    ''' call.
    ''' </summary>
    Public Sub ConsultaTabela_eSocial(PTabela As String, Optional PTela As String = "")

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Select Case PTabela

            ' Filters apply only when given: glbParametro above 0 restricts the process type ID, a
            ' non-blank glbParametro1 the exact process number with quotes doubled, and any
            ' glbParametroIndMatProc other than "0" the indMatProc column.
            Case "ProcessoAdmJud"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Consulta Processo Administrativo/Judicial"
                glbNomeTabela = "ProcessoAdmJud"
                glbCampo = "[TipoDesProcesso] [nrProcesso]"
                glbNomeColunas = "[Tipo de Processo] [Número do Processo]"
                glbTamanhoColunas = "30 20"
                glbRetorno = "tpProcesso nrProcesso"

                glbSQL = "Select "
                glbSQL += " paj.nrProcesso, paj.tpProcesso, sci.CD_ITEM + ' - '+ sci.DS_ITEM as TipoDesProcesso"
                glbSQL += " from ProcessoAdmJud PAJ "
                glbSQL += " left join eSocial_CampoItem SCI on (SCI.ID = PAJ.tpProcesso)"
                glbSQL += " where tpInscricao = " & glbTpInscricao
                glbSQL += " and nrInscricao = " & glbNrInscricao

                If Val(glbParametro) > 0 Then
                    glbSQL += " and PAJ.tpProcesso = " & Val(glbParametro)
                End If

                If Trim(glbParametro1) <> "" Then
                    glbSQL += " and PAJ.nrProcesso = '" & Replace(glbParametro1, "'", "''") & "'"
                End If

                If Trim(glbParametroIndMatProc) <> "0" Then
                    glbSQL += " and PAJ.indMatProc = '" & Replace(glbParametroIndMatProc, "'", "''") & "'"
                End If

                glbSQL += " Order By TipoDesProcesso, nrProcesso"

            ' Same list as the first case without the indMatProc filter, but glbRetorno hands back
            ' the row ID instead of tpProcesso so the caller receives the key.
            Case "ProcessoAdmJud ID"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Consulta Processo Administrativo/Judicial"
                glbNomeTabela = "ProcessoAdmJud"
                glbCampo = "[TipoDesProcesso] [nrProcesso]"
                glbNomeColunas = "[Tipo de Processo] [Número do Processo]"
                glbTamanhoColunas = "30 20"
                glbRetorno = "ID nrProcesso"

                glbSQL = "Select "
                glbSQL += " paj.nrProcesso, paj.tpProcesso, paj.Id, sci.CD_ITEM + ' - '+ sci.DS_ITEM as TipoDesProcesso"
                glbSQL += " from ProcessoAdmJud PAJ left join eSocial_CampoItem SCI on (SCI.ID = PAJ.tpProcesso)"
                glbSQL += " where tpInscricao = " & glbTpInscricao
                glbSQL += " and nrInscricao = " & glbNrInscricao

                If Val(glbParametro) > 0 Then
                    glbSQL += " and PAJ.tpProcesso = " & Val(glbParametro)
                End If

                If Trim(glbParametro1) <> "" Then
                    glbSQL += " and PAJ.nrProcesso = '" & Replace(glbParametro1, "'", "''") & "'"
                End If

                glbSQL += " Order By TipoDesProcesso, nrProcesso"

            ' Here both filters compare eSocial_CampoItem codes (CD_ITEM) rather than row IDs:
            ' glbParametro filters the process-type code and glbParametro1 the indMatProc code,
            ' each only when its Val is above 0. glbNomeTabela stays empty and only nrProcesso is
            ' returned.
            Case "ProcessoAdmJud Verba"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Processo Administrativo/Judicial"
                glbNomeTabela = ""

                glbTamanhoColunas = "30 20"
                glbNomeColunas = "[Tipo de Processo] [Número do Processo]"
                glbCampo = "[tpProcessoTraduzido] [nrProcesso]"
                glbRetorno = "nrProcesso"

                glbSQL = "Select "
                glbSQL += " nrProcesso, sci.DS_ITEM as tpProcessoTraduzido"
                glbSQL += " from ProcessoAdmJud PAJ left join eSocial_CampoItem SCI on (SCI.ID = PAJ.tpProcesso)"
                glbSQL += " left join eSocial_CampoItem SCIindMatProc on (SCIindMatProc.ID = PAJ.indMatProc)"
                glbSQL += " where tpInscricao = " & glbTpInscricao
                glbSQL += " and nrInscricao = " & glbNrInscricao

                If Val(glbParametro) > 0 Then
                    glbSQL += " and sci.CD_ITEM = " & Val(glbParametro)
                End If

                If Val(glbParametro1) > 0 Then
                    glbSQL += " and SCIindMatProc.CD_ITEM = " & Val(glbParametro1)
                End If

                glbSQL += " Order By tpProcessoTraduzido, nrProcesso"

            ' Lists the suspensions of one process; glbParametro must carry the process ID, and
            ' since Val of a blank or non-numeric value is 0, such a value filters on ID_PROCESSO
            ' = 0.
            Case "ProcessoAdmJudSuspensao"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Consulta Suspensão de Processo Administrativo/Judicial "
                glbNomeTabela = "PROCESSO_ADM_JUD_SUSPENSAO"
                glbNomeColunas = "[Código] [Data Decisão]"
                glbCampo = "[cd_suspensao] [dtDecisao]"
                glbTamanhoColunas = "30 12"
                glbRetorno = "cd_suspensao ID"

                glbSQL = "Select PAJS.ID, PAJS.cd_suspensao, PAJS.dtDecisao"
                glbSQL += "  FROM PROCESSO_ADM_JUD_SUSPENSAO PAJS "
                glbSQL += " WHERE PAJS.ID_PROCESSO = " & Val(glbParametro)
                glbSQL += " ORDER BY 1"

            ' The inner join keeps only processes whose indMatProc item has CD_ITEM 1, and
            ' glbRetorno adds ID as a third value so the caller gets type, number and key
            ' together.
            Case "ProcessoAdmJudTributaria"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Consulta Processo Administrativo/Judicial"
                glbNomeTabela = "ProcessoAdmJud"
                glbCampo = "[TipoDesProcesso] [nrProcesso]"
                glbNomeColunas = "[Tipo de Processo] [Número do Processo]"
                glbTamanhoColunas = "30 20"
                glbRetorno = "tpProcesso nrProcesso ID"

                glbSQL = "Select "
                glbSQL += " paj.ID, paj.nrProcesso, paj.tpProcesso, sci.CD_ITEM + ' - '+ sci.DS_ITEM as TipoDesProcesso"
                glbSQL += " from ProcessoAdmJud PAJ "
                glbSQL += " INNER JOIN eSocial_CampoItem eCI ON eCI.ID = PAJ.indMatProc"
                glbSQL += " left join eSocial_CampoItem SCI on (SCI.ID = PAJ.tpProcesso)"
                glbSQL += " where tpInscricao = " & glbTpInscricao
                glbSQL += "   and nrInscricao = " & glbNrInscricao
                glbSQL += "   AND eCI.CD_ITEM = 1"

                If Val(glbParametro) > 0 Then
                    glbSQL += " and PAJ.tpProcesso = " & Val(glbParametro)
                End If

                If Trim(glbParametro1) <> "" Then
                    glbSQL += " and PAJ.nrProcesso = '" & Replace(glbParametro1, "'", "''") & "'"
                End If

                glbSQL += " Order By TipoDesProcesso, nrProcesso"

            ' The SQL comes from clsNaturezaRubricaDAL.ObtemSqlConsultaTodos, whose result must
            ' expose the four columns named in glbCampo.
            Case "Natureza Rubrica"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect

                glbTituloConsulta = "Natureza da Rubrica"

                glbNomeTabela = "eSocial_NATUREZARUBRICA"

                glbTamanhoColunas = "10 60 10 10"
                glbNomeColunas = "[Código] [Descrição] [Inicio] [Fim]"
                glbCampo = "[cdNaturezaRubrica] [NM_CAMPO] [DT_INICIO] [DT_FIM]"
                glbRetorno = "cdNaturezaRubrica NM_CAMPO"

                glbSQL = clsNaturezaRubricaDAL.ObtemSqlConsultaTodos()

            ' This branch does not assign glbSQL; the lookup runs with whatever glbSQL holds when
            ' the call is made, and the '@' before DS_ITEM in glbCampo is passed through to
            ' supConsultaTabela.
            Case "Incidência Tributária"


                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect

                glbTituloConsulta = "Incidência Tributária"

                glbNomeTabela = ""

                glbCampo = "[CD_ITEM] @[DS_ITEM]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "ID CD_ITEM DS_ITEM"

        End Select

        ' Runs for every PTabela, including a value matched by no Case, in which case the lookup
        ' globals keep their previous settings.
        supConsultaTabela()

        ' The filters are reset after each lookup so they do not carry over to the next one;
        ' callers have to set them again before every call.
        glbParametro = "0"
        glbParametro1 = "0"
        glbParametroIndMatProc = "0"

    End Sub
    ''' <summary>
    ''' Rebuilds the cross-database views only when RolEmpresas has the nmFisicoDB column; otherwise
    ''' parRecriar is set False for the caller and nothing else runs. The company view goes first
    ''' because the person, employee and dependent builders read GPview_eSocial_Empresa, and its
    ''' result is handed to them.
    ''' </summary>
    Public Function Cria_Visao_eSocial(ByRef parRecriar As Boolean) As Boolean
        'verificado, varíavel de texto válida no ESocial

        Dim tmpRecriaEmpresa As Boolean

        If Not AuditaBaseDados_AuditaDB("GPG", "RolEmpresas", "nmFisicoDB", " ") Then
            parRecriar = False
        Else
            'Cria a Visao de Empresa

            zzz_Cria_Visao_Esocial_Verifica()

            'Se a View GPview_eSocial_Empresa estiver desatualizada (tem sempre a menos um mês), recria a View de todas
            ' as Tabelas que dependem dele, 
            ' Se Pessoa possuir uma das seguintes alterações, entao tambem recria GPview_eSocial_Empresapessoa :

            tmpRecriaEmpresa = zzzCria_Visao_eSocial_Empresa(parRecriar)

            ' The flag forces a rebuild of this view and the next two whenever the company view
            ' was rebuilt or a rebuild was requested; without it each builder compares its own
            ' definition against the company list.
            zzzCria_Visao_eSocial_EmpresaPessoa(tmpRecriaEmpresa)

            ' Se Tabela Funcionário possuir uma das seguintes alterações, 
            ' entao tambem recria GPview_eSocial_EmpresaPessoa:
            zzzCria_Visao_eSocial_EmpresaFuncionario(tmpRecriaEmpresa)

            ' Se Tabela Dependente possuir uma das seguintes alterações,  
            ' entao tambem recria GPview_eSocial_EmpresaPessoa :

            zzzCria_Visao_eSocial_EmpresaPessoaDependente(tmpRecriaEmpresa)

        End If

    End Function
    Public Function eSocial_VerificaAlteracaoPARAMETROSCALCULO() As String

        Dim tmpTexto As String = ""

    End Function
    ''' <summary>
    ''' Maps a form, module or group name to one of three enablement flags (Empregador, Empregado,
    ''' Eventos) and checks that flag; "SEMTAGESOCIAL" is always enabled and any name not listed
    ''' returns False, so a new form has to be added here before it can be enabled. Every call
    ''' queries the database again; nothing is cached.
    ''' </summary>
    Public Function HabilitaToken_eSocial(parFormulario As Object) As Boolean
        Select Case parFormulario
            Case "SEMTAGESOCIAL"
                'Esta TAG é usada para o uso destas rotinas de Habilitar Boiões nos lugares que não há nenhum conteúdo.
                'Como, por exemplo, no Navegador
                HabilitaToken_eSocial = True 'Funcionalidade
            Case "Empregador"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador") 'Funcionalidade

                'SubFuncionalidades Empregador
            Case "Empregado"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado") 'Funcionalidade
            Case "Eventos"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Eventos")

            Case "frmCalculo"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmeSocialRubrica"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmeSocialRubricaBaseLegal"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmManutencaoEmpresa"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmGeracaoEmpresa"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmResponsavel"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmInstalacaoGPS"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "modCalculo"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmFilial"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmDataFolha"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmVerba"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmConstanteCalculo"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmFaixaCalculo"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmIncidenciaCalculo"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmFormula"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmAgenteNocivo"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmFundoPrevidencia"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmTipoMedia"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmInstalacaoCalendario"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmInstalDependente"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmPersonalizacaoVerba"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmVinculoEmpregaticioVerba"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmEmpresaVTVerba"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmTipoProcesso"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmMotivoAfastamento"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmMotivoFalta"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmVerba3239Destino"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmTipologradouro"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmHorario"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmEscala"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmVinculoEmpregaticio"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmINSS"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmIR"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmIndicadorEconomico"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmSalarioFaixa"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmReajusteFaixas"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmCargo"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmProcessoAdministrativoJudicial"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmLocal"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmPais"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmNacionalidade"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmEstadoCivil"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")

            Case "frmEventoFuncional"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmGrauDependencia"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmTipoAdmissao"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmCategoriaTrabalhador"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmTipoDesligamento"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")
            Case "frmParametrosFolhaCompRet"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregador")

                'SUbFuncionalidades Empregado
            Case "frmPessoa"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")

            Case "frmRegistroEmpregado"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")

            Case "frmAvisoPrevio"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")
            Case "frmRescisao"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")
            Case "frmRescisaoColetiva"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")
            Case "frmLTCAT"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")
            Case "frmPCMSO"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")
            Case "frmCAT"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")

            Case "frmMovimentoAfastamento"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")
            Case "frmEntidadeExterna"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Empregado")

            Case "frmeSocialEventoPeriodico"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Eventos")
            Case "frmeSocialConexaoFila"
                HabilitaToken_eSocial = HabilitaTokenVerifica_eSocial("Eventos")
            Case Else
                HabilitaToken_eSocial = False
        End Select
    End Function

    ''' <summary>
    ''' Ensures the flag columns exist, reads the chosen flag for the current inscription and
    ''' reports enabled only when the decrypted value is a date. A missing parameter row, a failed
    ''' query or a value that does not decrypt to a date leaves the result False.
    ''' </summary>
    Private Function HabilitaTokenVerifica_eSocial(parTipo As String) As Boolean
        'verificado, varíavel de texto válida no ESocial

        Dim Comando As String = ""
        Dim snpTmp As DAORecordset

        HabilitaTokenVerifica_eSocial = False

        HabilitaTokenVerificaTabela_eSocial()

        Select Case parTipo
            Case "Empregador"
                Comando = "SELECT dtHabilitaEmpregador as dtHabilitado FROM eSocial_Parametros "
            Case "Empregado"
                Comando = "SELECT dtHabilitaEmpregado as dtHabilitado FROM eSocial_Parametros "
            Case "Eventos"
                Comando = "SELECT dtHabilitaEventos as dtHabilitado FROM eSocial_Parametros "
            Case Else
                ' An unknown type reads a constant blank column instead of one of the three flag
                ' columns.
                Comando = "SELECT ' ' as dtHabilitado FROM eSocial_Parametros "
        End Select

        Comando = Comando & " WHERE tpInscricao = " & glbTpInscricao
        Comando = Comando & " AND nrInscricao = " & glbNrInscricao

        If Not supCreateRecordset(Comando, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpTmp) Then
            Exit Function
        End If

        If Not snpTmp.EOF Then

            ' A null column is treated as an empty string before decryption. The key is the
            ' inscription type, number and flag name concatenated, e.g. type 1, number 123 and
            ' "Eventos" give the key "1123Eventos", so the stored value only validates for that
            ' inscription and flag.
            If IsDate6(supDescriptografaXOR(If(IsNull(snpTmp.Fields("dtHabilitado").Value), "", snpTmp.Fields("dtHabilitado").Value), glbTpInscricao & glbNrInscricao & parTipo)) Then
                HabilitaTokenVerifica_eSocial = True
            Else
                HabilitaTokenVerifica_eSocial = False
            End If
        End If

        snpTmp.Close()

    End Function
    ''' <summary>
    ''' Adds each missing flag column to eSocial_parametros as VARCHAR(256) NOT NULL with a
    ''' single-space default, so existing rows get a value without a separate update. When the table
    ''' itself is absent (the audit returns 0) nothing is changed, and the first failed ALTER stops
    ''' the remaining ones.
    ''' </summary>
    Private Sub HabilitaTokenVerificaTabela_eSocial()
        If AuditaBaseDados_AuditaDB("GPG", "eSocial_parametros") = 0 Then
            Exit Sub
        End If

        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_parametros", "dtHabilitaEmpregador") Then
            glbSQL = "ALTER TABLE eSocial_parametros ADD dtHabilitaEmpregador VARCHAR(256) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,, glbPlataforma) Then Exit Sub
        End If

        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_parametros", "dtHabilitaEmpregado") Then
            glbSQL = "ALTER TABLE eSocial_parametros ADD dtHabilitaEmpregado VARCHAR(256) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,, glbPlataforma) Then Exit Sub
        End If

        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_parametros", "dtHabilitaEventos") Then
            glbSQL = "ALTER TABLE eSocial_parametros ADD dtHabilitaEventos VARCHAR(256) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,, glbPlataforma) Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads the current company's inscription from GPview_eSocial_Empresa into the globals. Both
    ''' are zeroed first, so a failed query or an unknown company code leaves 0 and 0, and later
    ''' queries then filter on those values.
    ''' </summary>
    Public Sub InicializaTpNrInscricaoEmpresa()
        'verificado, varíavel de texto válida no ESocial
        Dim SQL As String
        Dim snpWork As DAORecordset
        SQL = "Select * from GPview_eSocial_Empresa Where "
        glbTpInscricao = 0
        glbNrInscricao = 0
        SQL = SQL & " cdEmpresa = " & Val(glbCdEmpresa)

        If Not supCreateRecordset(SQL, 128, glbDatabase, glbDataBaseODBC, dbReadOnly,
            glbPlataforma, snpWork) Then
            Exit Sub
        End If

        If Not snpWork.EOF Then
            ' CShort and CDbl convert the view's values; a null in either column raises an
            ' exception here instead of leaving zero.
            glbTpInscricao = CShort(snpWork![tpInscricao].Value)
            glbNrInscricao = CDbl(snpWork![nrInscricao].Value)
        End If
        snpWork.Close()

    End Sub
    ''' <summary>
    ''' Returns a message only when the current company has no eSocial_Parametros row for its
    ''' inscription; a failed query and a found row both return Nothing.
    ''' </summary>
    Public Function eSocial_ValidaAgrupamentoEmpresas() As String
        'verificado, varíavel de texto válida no ESocial
        Dim snpWork As DAORecordset

        If Not supCreateRecordset("SELECT EP.cdEmpresaAgrupadora FROM GPview_esocial_empresa EE" &
                              " INNER JOIN esocial_parametros EP" &
                              " On (EP.tpInscricao = EE.TpInscricao AND EP.nrInscricao = EE.nrInscricao)" &
                              " Where EE.cdEmpresa = " & glbCdEmpresa _
                              , 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma,
              snpWork) Then

            Exit Function
        End If

        If snpWork.EOF Then
            eSocial_ValidaAgrupamentoEmpresas = "A Empresa não está agrupada no eSocial"
        End If

        snpWork.Close()

    End Function
    ''' <summary>
    ''' Returns True when the current company joins to a parameter row and the grouping lookup below
    ''' resolves to its own code; a failed query or no joined row gives False.
    ''' </summary>
    Public Function eSocial_ValidaEmpresaAgrupadora() As Boolean
        'verificado, varíavel de texto válida no ESocial
        Dim snpWork As DAORecordset

        eSocial_ValidaEmpresaAgrupadora = False

        If Not supCreateRecordset("SELECT EA.cdEmpresa_agrupadora AS cdEmpresaAgrupadora FROM GPview_esocial_empresa EE" &
                              " INNER JOIN esocial_parametros EP" &
                              " ON (EP.tpInscricao = EE.TpInscricao AND EP.nrInscricao = EE.nrInscricao)" &
                              " LEFT JOIN esocial_empresa_agrupamento EA" &
                              " ON EA.cdEmpresa_agrupada = EE.cdempresa" &
                              " WHERE EE.cdEmpresa = " & glbCdEmpresa _
                              , 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma,
              snpWork) Then

            Exit Function
        End If

        If Not snpWork.EOF Then
            If IIf(snpWork![cdEmpresaAgrupadora].Value, Nothing, glbCdEmpresa) = glbCdEmpresa Then
                eSocial_ValidaEmpresaAgrupadora = True
            End If
        End If

        snpWork.Close()

    End Function
    ''' <summary>
    ''' Follows eSocial_Parametros.cdEmpresaAgrupadora into esocial_empresa_agrupamento as the
    ''' grouped company and returns the grouping company on that row; 0 when the inscription has no
    ''' parameters, there is no grouping row or the query fails.
    ''' </summary>
    Public Function eSocial_RetornaEmpresaAgrupadora(partpInscricao As Short, parNrInscricao As Double) As Short
        'verificado, varíavel de texto válida no ESocial
        Dim snpWork As DAORecordset

        eSocial_RetornaEmpresaAgrupadora = 0

        ' supConsultaSQL returns a success flag, and the recordset is read and closed only when
        ' that call succeeds.
        If supConsultaSQL("SELECT EA.cdEmpresa_agrupadora AS cdEmpresaAgrupadora FROM esocial_parametros EP" &
                              " INNER JOIN esocial_empresa_agrupamento EA" &
                              " ON EA.cdEmpresa_agrupada = EP.cdEmpresaAgrupadora" &
                              " WHERE EP.tpInscricao = " & partpInscricao &
                              " AND EP.nrInscricao = " & parNrInscricao _
                              , 0, glbDataBaseODBC, snpWork) Then

            If Not snpWork.EOF Then
                eSocial_RetornaEmpresaAgrupadora = CShort(snpWork![cdEmpresaAgrupadora].Value)
            End If

            snpWork.Close()
        End If

    End Function
    ''' <summary>
    ''' Two-step lookup for the grouping company of an inscription: first through
    ''' esocial_empresa_agrupamento, matching the grouping company against the parameter's
    ''' cdEmpresaAgrupadora; when that yields 0, the parameter's cdEmpresaAgrupadora is read
    ''' directly. A failed first query returns 0.
    ''' </summary>
    Public Function eSocial_RetornaCdEmpresa(partpInscricao As Short, parNrInscricao As Double) As Short
        'verificado, varíavel de texto válida no ESocial
        Dim snpWork As DAORecordset

        eSocial_RetornaCdEmpresa = 0

        If supConsultaSQL("SELECT EA.cdempresa_agrupadora AS cdEmpresaAgrupadora FROM esocial_parametros EP" &
                              " LEFT JOIN esocial_empresa_agrupamento EA" &
                              " ON EA.cdEmpresa_agrupadora = EP.cdempresaagrupadora" &
                              " WHERE EP.tpInscricao = " & partpInscricao &
                              " AND EP.nrInscricao = " & parNrInscricao _
                              , 0, glbDataBaseODBC, snpWork) Then

            If Not snpWork.EOF Then
                eSocial_RetornaCdEmpresa = CShort(snpWork![cdEmpresaAgrupadora].Value)
            End If

            If eSocial_RetornaCdEmpresa = 0 Then
                If supConsultaSQL("SELECT cdEmpresaAgrupadora AS cdEmpresaAgrupadora FROM esocial_parametros" &
                              " WHERE tpInscricao = " & partpInscricao &
                              " AND nrInscricao = " & parNrInscricao _
                              , 0, glbDataBaseODBC, snpWork) Then

                    If Not snpWork.EOF Then
                        eSocial_RetornaCdEmpresa = CShort(snpWork![cdEmpresaAgrupadora].Value)
                    End If
                Else
                    Exit Function
                End If
            End If

            snpWork.Close()
        End If

    End Function
    ''' <summary>
    ''' Walks every eSocial_Parametros row and resets its grouping company to 0 through
    ''' eSocial_EmpresaAgrupadora_Grava when that company is gone from RolEmpresas, its physical
    ''' database does not exist, or the Empresa row in that database carries a different inscription
    ''' type or number. Rows passing all checks are left as they are.
    ''' </summary>
    Public Sub eSocial_EmpresaAgrupadora_Atualiza()
        'verificado, varíavel de texto válida no ESocial
        'filtra parametros do GPG
        Dim snpWork As DAORecordset
        Dim snpInfo As DAORecordset
        Dim snpTmp As DAORecordset

        'filtra parametros do Cliente
        If Not supConsultaSQL("Select * From eSocial_Parametros" _
                              , 128, glbDataBaseODBC, snpWork) Then
            Exit Sub
        End If

        While Not snpWork.EOF
            ' Rows with no grouping company (0 or below) are skipped.
            If snpWork!cdEmpresaAgrupadora.Value > 0 Then

                'filtra empresas do cliente para verificar se continua existindo
                If supConsultaSQL("Select * From RolEmpresas Where cdEmpresa = " & snpWork!cdEmpresaAgrupadora.Value _
                              , 128, glbDataBaseODBC, snpInfo) Then

                    ' A grouping company missing from RolEmpresas is treated as deleted and
                    ' detached.
                    If snpInfo.EOF Then
                        'se a empresa foi apagada apaga o codigo da empresa agrupadora
                        If eSocial_EmpresaAgrupadora_Grava(snpWork!tpInscricao.Value, snpWork!nrInscricao.Value, 0) Then
                        End If

                    Else
                        'valida se banco de dados da empresa inexiste ou se a incrição foi alterada
                        If Verifica_BancoDados_Empresa_Existe(snpInfo!nmFisicoDB.Value) Then
                            ' Compares against the inscription stored in that company's own
                            ' Empresa table through a three-part name; e.g. parameters for type 1
                            ' and number 123 pointing at a company whose Empresa row now holds 1
                            ' and 456 get their grouping company cleared.
                            If supConsultaSQL("Select cdEmpresa, tpInscricao, nrInscricao From " & snpInfo!nmFisicoDB.Value & ".dbo.Empresa Where cdEmpresa = " & snpInfo!cdEmpresa.Value _
                                          , 0, glbDataBaseODBC, snpTmp) Then

                                If Not snpTmp.EOF Then
                                    'se a informação da inscricao estiver diferente da armazenada no GPG apaga cdEmpresa do GPG 
                                    If snpTmp!tpInscricao.Value <> snpWork!tpInscricao.Value Or
                                       snpTmp!nrInscricao.Value <> snpWork!nrInscricao.Value Then

                                        If eSocial_EmpresaAgrupadora_Grava(snpWork!tpInscricao.Value, snpWork!nrInscricao.Value, 0) Then
                                        End If
                                    End If
                                End If
                            End If
                            snpTmp.Close()
                        Else 'se o banco não existe, apaga cdEmpresa do GPG
                            ' A missing physical database clears the grouping company the same
                            ' way.
                            If eSocial_EmpresaAgrupadora_Grava(snpWork!tpInscricao.Value, snpWork!nrInscricao.Value, 0) Then
                            End If
                        End If
                    End If
                End If
                snpInfo.Close()

            End If
            snpWork.MoveNext()
        End While
        snpWork.Close()

    End Sub
    ''' <summary>
    ''' Upserts cdEmpresaAgrupadora for one inscription: INSERT when no parameter row exists,
    ''' creating it with only these three columns, UPDATE otherwise. Returns True only when the
    ''' write succeeds; passing 0 detaches the inscription from any grouping company, which is how
    ''' eSocial_EmpresaAgrupadora_Atualiza uses it.
    ''' </summary>
    Public Function eSocial_EmpresaAgrupadora_Grava(partpInscricao As Short, parNrInscricao As Double, parCdEmpresa As Short) As Boolean
        'verificado, varíavel de texto válida no ESocial
        Dim snpInfo As DAORecordset
        Dim iSQL As String
        iSQL = "SELECT cdEmpresaAgrupadora FROM eSocial_Parametros "

        eSocial_EmpresaAgrupadora_Grava = False

        iSQL = iSQL & " WHERE tpInscricao = " & partpInscricao

        iSQL = iSQL & " AND nrInscricao = " & parNrInscricao

        If supConsultaSQL(iSQL, 0, glbDataBaseODBC, snpInfo) Then

            If snpInfo.EOF Then
                iSQL = "INSERT INTO eSocial_Parametros (cdEmpresaAgrupadora, tpInscricao, nrInscricao) "
                iSQL = iSQL & " VALUES (" & parCdEmpresa & ", " & partpInscricao & ", " & parNrInscricao & ")"
            Else
                iSQL = "UPDATE eSocial_Parametros"
                iSQL = iSQL & " SET cdEmpresaAgrupadora = " & parCdEmpresa
                iSQL = iSQL & " WHERE tpInscricao = " & partpInscricao
                iSQL = iSQL & " AND nrInscricao = " & parNrInscricao
            End If

            If supExecutaSQL(iSQL, 0, glbDataBaseODBC) Then

                eSocial_EmpresaAgrupadora_Grava = True
                snpInfo.Close()
            End If
        End If
    End Function

    Public Sub eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar As SUControls.SUButtonBar)

    End Sub
    Public Function eSocial_TemFichaFinanceira_FolhaPagamento_Filial(parFilial As Short) As Boolean
        'verificado, varíavel de texto válida no ESocial

        eSocial_TemFichaFinanceira_FolhaPagamento_Filial = False

        'obsoleta
    End Function

    Public Function eSocial_TemFichaFinanceira_FolhaPagamento() As Boolean
        'verificado, varíavel de texto válida no ESocial

        eSocial_TemFichaFinanceira_FolhaPagamento = False

        'obsoleta
    End Function
    ''' <summary>
    ''' Stamps inEmpresaCopia in the given database with a SHA1 hash of a fixed literal, the word
    ''' 'Original' or 'Cópia' depending on whether NmEmpresa contains '(Cópia)', and the creation
    ''' date of the Empresa table. EmpresaOriginal recomputes the same hash with 'Original', so a
    ''' database passes only while its name lacks the marker and its Empresa table keeps the same
    ''' creation date. The NmEmpresa subquery reads the whole table and so expects one Empresa row.
    ''' </summary>
    Public Function eSocial_EmpresaGravaCredencialOriginalCopia(ByVal parDataBaseWork As DAODatabase,
                                                                          ByVal parDataBaseWorkODBC As DAODatabase) As Boolean

        Dim iSQL As String = "UPDATE Empresa"
        eSocial_EmpresaGravaCredencialOriginalCopia = False

        If Not supCreateRecordset(iSQL &
                                " SET inEmpresaCopia =" &
                                " (SELECT HASHBYTES('SHA1'," &
                                " CONVERT(varchar,('Senha')) +" &
                                " CONVERT(varchar,(SELECT CASE CHARINDEX('(Cópia)',NmEmpresa) WHEN 0 THEN 'Original' ELSE 'Cópia' END FROM EMPRESA)) +" &
                                " CONVERT(varchar,(SELECT crdate FROM sysobjects WHERE name = 'Empresa'))" &
                                " ))",
              512, parDataBaseWork, parDataBaseWorkODBC, , glbPlataforma) Then
            Exit Function
        Else
            eSocial_EmpresaGravaCredencialOriginalCopia = True
        End If

    End Function
    ''' <summary>
    ''' Checks every company database sharing the inscription for a fichafinanceira row on or after
    ''' that database's dtFolha, and of the given tpCalculo when it is not 0, by joining one SELECT
    ''' per database with UNION and running them as a single query. No company database, a failed
    ''' query or no rows give False.
    ''' </summary>
    Public Function eSocial_TemFichaFinanceira(partpInscricao As Short, parNrInscricao As Double, Optional parTipoCalculo As Short = 0) As Boolean
        'verificado, varíavel de texto válida no ESocial
        Dim SQL As String
        Dim snpInfo As DAORecordset

        SQL = " SELECT tpInscricao, nrInscricao, nmFisicoDB FROM GPview_eSocial_Empresa"
        eSocial_TemFichaFinanceira = False

        SQL = SQL & " WHERE tpInscricao = " & partpInscricao
        SQL = SQL & " AND nrInscricao = " & parNrInscricao

        If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
            Exit Function
        End If

        SQL = ""

        While Not snpInfo.EOF
            ' Each database compares against its own Empresa.dtFolha, so the cut-off date can
            ' differ from company to company.
            SQL = SQL & " SELECT top 1 dtCompetencia FROM " & snpInfo![nmFisicoDB].Value & ".dbo.fichafinanceira F"
            SQL = SQL & " WHERE F.dtCompetencia >= (SELECT dtFolha FROM " & snpInfo![nmFisicoDB].Value & ".dbo.EMPRESA)"

            If parTipoCalculo <> 0 Then
                SQL = SQL & " AND F.tpCalculo = " & parTipoCalculo
            End If

            SQL = SQL & " UNION"

            snpInfo.MoveNext()
        End While

        snpInfo.Close()

        If SQL = "" Then Exit Function

        ' Drops the trailing " UNION", six characters counting its leading space; e.g. with
        ' databases A and B the text ends "...FROM B.dbo.EMPRESA) UNION" and becomes "...FROM
        ' B.dbo.EMPRESA)".
        SQL = Mid(SQL, 1, Len6(SQL) - 6)

        If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
            Exit Function
        End If

        If Not snpInfo.EOF Then
            eSocial_TemFichaFinanceira = True
        End If

        snpInfo.Close()


    End Function

    ''' <summary>
    ''' Same scan as eSocial_TemFichaFinanceira, except that a ficha row counts only when the same
    ''' database also has a HabilitacaoCalculo row for its competência.
    ''' </summary>
    Public Function eSocial_TemFichaFinanceiraHabilitacaoCalculo(partpInscricao As Short, parNrInscricao As Double, Optional parTipoCalculo As Short = 0) As Boolean
        'verificado, varíavel de texto válida no ESocial
        Dim SQL As String
        Dim snpInfo As DAORecordset

        SQL = " SELECT tpInscricao, nrInscricao, nmFisicoDB FROM GPview_eSocial_Empresa"
        eSocial_TemFichaFinanceiraHabilitacaoCalculo = False

        SQL = SQL & " WHERE tpInscricao = " & partpInscricao
        SQL = SQL & " AND nrInscricao = " & parNrInscricao

        If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
            Exit Function
        End If

        SQL = ""

        While Not snpInfo.EOF
            SQL += " SELECT top 1 F.dtCompetencia FROM " & snpInfo![nmFisicoDB].Value & ".dbo.fichafinanceira F "
            SQL += " Inner Join " & snpInfo![nmFisicoDB].Value & ".dbo.HabilitacaoCalculo H on H.dtCompetencia = F.dtCompetencia"
            SQL = SQL & " WHERE F.dtCompetencia >= (SELECT dtFolha FROM " & snpInfo![nmFisicoDB].Value & ".dbo.EMPRESA)"

            If parTipoCalculo <> 0 Then
                SQL = SQL & " AND F.tpCalculo = " & parTipoCalculo
            End If

            SQL = SQL & " UNION"

            snpInfo.MoveNext()
        End While

        snpInfo.Close()

        If SQL = "" Then Exit Function

        SQL = Mid(SQL, 1, Len6(SQL) - 6)

        If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
            Exit Function
        End If

        If Not snpInfo.EOF Then
            eSocial_TemFichaFinanceiraHabilitacaoCalculo = True
        End If

        snpInfo.Close()

    End Function

    ''' <summary>
    ''' True when the worker's vínculo maps to one of the eSocial worker categories listed in the
    ''' query. The company's physical database name comes from GPview_eSocial_Empresa and prefixes
    ''' Funcionario and VinculoEmpregaticio, while eSocial_Categoria_Trabalhador is read unprefixed
    ''' from the database the ODBC connection points at.
    ''' </summary>
    Public Function eSocial_EhFuncionarioSemVinculoEmpregaticioComAEmprera(parCdMatricula As Integer,
                 parSqContrato As Short) As Boolean
        eSocial_EhFuncionarioSemVinculoEmpregaticioComAEmprera = False

        Dim snpWork As DAORecordset
        Dim snpInfo As DAORecordset
        Dim iSQL As String


        'pega banco da Empresa
        If Not supCreateRecordset(" SELECT nmFisicoDB FROM GPview_eSocial_Empresa" &
                              " WHERE cdEmpresa = " & glbCdEmpresa _
                              ,
               0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpWork) Then

            Exit Function
        End If

        supConsultaSQL("       Select * from " & snpWork![nmFisicoDB].Value & ".dbo.Funcionario F" &
              " INNER JOIN " & snpWork![nmFisicoDB].Value & ".dbo.VinculoEmpregaticio VE ON VE.cdvinculoempregaticio = F.cdvinculoempregaticio" &
              " INNER JOIN eSocial_Categoria_Trabalhador CT ON CT.PKID = VE.cdCategoriaTrabalhador_eSocial" &
              " WHERE CT.CD_CATEGORIA_TRABALHADOR IN (201, 202,308, 401, 410, 721, 722, 723, 731, 734, 738, 761, 771,901, 902, 903 )" &
              "   and F.cdMatricula = " & parCdMatricula &
              "   and f.SqContrato = " & parSqContrato,
                          128, glbDataBaseODBC, snpInfo)

        If Not snpInfo.EOF Then
            eSocial_EhFuncionarioSemVinculoEmpregaticioComAEmprera = True
        End If

        snpWork.Close()
        snpInfo.Close()

    End Function

    ''' <summary>
    ''' Takes the last six characters of the inscription number found for the current company and
    ''' looks for a Filial row with that nrInscricao in the company database; e.g. an inscription of
    ''' 12345678 gives '345678'. The message comes back only when no Filial matches; Nothing
    ''' otherwise.
    ''' </summary>
    Public Function eSocial_ValidaCNPJFilialEmpresa() As String

        Dim snpWork As DAORecordset
        Dim snpInfo As DAORecordset

        glbSQL = "SELECT cdEmpresa,GPview_esocial_empresa.nrInscricao FROM GPview_esocial_empresa INNER JOIN esocial_parametros"
        glbSQL += " On esocial_parametros.nrInscricao = eSocial_Parametros.nrInscricao"
        glbSQL = glbSQL & " Where GPview_esocial_empresa.cdEmpresa = " & glbCdEmpresa

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            glbSQL = "Select nrInscricao from Filial "
            glbSQL = glbSQL & " where nrInscricao = '" & Right(snpWork![nrInscricao].Value, 6) & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                Exit Function
            End If

            If snpInfo.EOF Then
                eSocial_ValidaCNPJFilialEmpresa = "Não existe uma Filial com o mesmo CNPJ da Empresa"
            End If

            snpInfo.Close()
        End If

        snpWork.Close()

    End Function

    ''' <summary>
    ''' Runs every validation immediately while filling the list; only the removal of Nothing or
    ''' empty results is deferred until the caller enumerates. The grouping check runs only when the
    ''' company's physical database is known and passes EmpresaOriginal, so copies are not required
    ''' to be grouped.
    ''' </summary>
    Public Function eSocial_validacoesCalculoFolha() As IEnumerable(Of String)
        Dim tmpListaMensagens As New List(Of String)
        Dim tmpBDFisico As String

        tmpBDFisico = BancoDadosNomeFisico(glbCdEmpresa)

        If tmpBDFisico <> "" Then
            ' EmpresaOriginal creates and stamps inEmpresaCopia when the column is missing, so
            ' this check can write to the company database.
            If EmpresaOriginal(tmpBDFisico) Then
                tmpListaMensagens.Add(eSocial_ValidaAgrupamentoEmpresas)
            End If
        End If

        tmpListaMensagens.Add(eSocial_ValidaCNPJFilialEmpresa)
        tmpListaMensagens.Add(eSocial_ValidaFilialMatriz)
        tmpListaMensagens.Add(eSocial_ValidadeVerbasMesmaRubrica)
        tmpListaMensagens.Add(eSocial_ValidadeMultiploVinculo)

        Return tmpListaMensagens.Where(Function(m) Not String.IsNullOrEmpty(m))
    End Function

    ''' <summary>
    ''' Message when the company database has no Empresa row with cdFilial above 0; Nothing when
    ''' such a row exists or the query fails.
    ''' </summary>
    Public Function eSocial_ValidaFilialMatriz() As String
        glbSQL = "SELECT cdFilial from Empresa"
        glbSQL += " where cdFilial > 0"

        Dim snpWork As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, _
                              glbPlataforma, snpWork) Then

            Exit Function

        End If

        If snpWork.EOF Then
            eSocial_ValidaFilialMatriz = "Não foi informada a Filial Matriz da Empresa"
        End If

        snpWork.Close()

    End Function

    Public Function eSocial_ValidadeVerbasMesmaRubrica() As String
        'obsoleta
    End Function
    ''' <summary>
    ''' Counts company-view rows with the given inscription: more than one gives False, e.g. two
    ''' databases registered for type 1 and number 123, while one or none gives True. A failed query
    ''' also returns True because the result is set True before the query.
    ''' </summary>
    Public Function UnicaEmpresaInscricao(partpInscricaoEmpresaAtual, parnrInscricaoEmpresaAtual) As Boolean
        'verificado, varíavel de texto válida no ESocial
        Dim iSQL As String
        Dim snpInfo As DAORecordset
        iSQL = "SELECT COUNT(*) as nrempresas FROM GPview_eSocial_Empresa"
        UnicaEmpresaInscricao = True

        iSQL = iSQL & " WHERE tpInscricao = " & partpInscricaoEmpresaAtual
        iSQL = iSQL & " AND nrInscricao = " & parnrInscricaoEmpresaAtual

        If Not supCreateRecordset(iSQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
            Exit Function
        End If

        If Not snpInfo.EOF Then
            If snpInfo![nrEmpresas].Value > 1 Then
                UnicaEmpresaInscricao = False
            Else
                UnicaEmpresaInscricao = True
            End If
        Else
            UnicaEmpresaInscricao = True
        End If

        snpInfo.Close()
    End Function
    ''' <summary>
    ''' Pass over RolEmpresas that re-stamps inEmpresaCopia for every existing database whose
    ''' company name lacks '(Cópia)' but does not pass EmpresaOriginal, returning True when any
    ''' database was re-stamped. Databases that do not exist are skipped.
    ''' </summary>
    Private Function zzz_Cria_Visao_Esocial_Verifica() As Boolean
        'Se a View GPview_eSocial_Empresa estiver desatualizada (tem sempre a menos um mês), recria a View de todas
        'que é usada para outras Views que dependem dele, como a GPView_eSocial_EmpresaPessoa.

        'verifica se uma das empresas possuem o nmEmpresa igual Empresa (Se sim, então recria), 
        ' se no nmFisicoDB aponta para a empresa correta, se a base de dados foi apagada ou corrompida. (Se imcompleta, então recria)

        Dim snpEmpresa As DAORecordset
        Dim snpInfo As DAORecordset
        Dim tmpBanco As String = ""
        Dim SQL As String

        SQL = "SELECT * FROM RolEmpresas"

        zzz_Cria_Visao_Esocial_Verifica = False

        If Not supCreateRecordset(SQL,
               0, Nothing, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpEmpresa) Then
        End If

        ' An empty RolEmpresas returns True without touching any database.
        If snpEmpresa.EOF Then
            zzz_Cria_Visao_Esocial_Verifica = True
            snpEmpresa.Close()
            Exit Function
        End If

        Do While Not snpEmpresa.EOF

            ' A null nmFisicoDB falls back to the name TraduzBancoDadosINI gives for the company
            ' code; zzzCria_Visao_eSocial_Empresa resolves names the same way, so both see the
            ' same database for a company.
            If IsNull(snpEmpresa.Fields("nmFisicoDB").Value) Then
                tmpBanco = TraduzBancoDadosINI(snpEmpresa.Fields("cdEmpresa").Value, "GP")
            Else
                tmpBanco = snpEmpresa.Fields("nmFisicoDB").Value
            End If

            If Verifica_BancoDados_Empresa_Existe(tmpBanco) Then
                If Not supCreateRecordset("Select nmEmpresa From " & tmpBanco & ".dbo.Empresa", 0, Nothing, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                    snpEmpresa.Close()
                    Exit Function
                End If

                If Not snpInfo.EOF Then
                    ' Names containing '(Cópia)' are never re-stamped, so they keep failing
                    ' EmpresaOriginal and stay out of GPview_eSocial_Empresa.
                    If InStr(snpInfo![nmEmpresa].Value, "(Cópia)") = 0 Then
                        If Not EmpresaOriginal(tmpBanco) Then
                            zzz_Cria_Visao_Esocial_Verifica = True

                            ' Same hash expression as eSocial_EmpresaGravaCredencialOriginalCopia,
                            ' written with three-part names so it targets tmpBanco over the GPG
                            ' connection; afterwards the stored value equals what EmpresaOriginal
                            ' computes for a name without the marker.
                            If Not supCreateRecordset("UPDATE " & tmpBanco & ".dbo.Empresa" &
                                            " SET inEmpresaCopia =" &
                                            " (SELECT HASHBYTES('SHA1'," &
                                            " CONVERT(varchar,('Senha')) +" &
                                            " CONVERT(varchar,(SELECT CASE CHARINDEX('(Cópia)',NmEmpresa) WHEN 0 THEN 'Original' ELSE 'Cópia' END FROM " & tmpBanco & ".dbo.EMPRESA)) +" &
                                            " CONVERT(varchar,(SELECT crdate FROM " & tmpBanco & ".dbo.sysobjects WHERE name = 'Empresa'))" &
                                            " ))", 512, glbDatabase, glbDataBaseODBC,, glbPlataforma) Then

                                snpEmpresa.Close()
                                Exit Function
                            End If
                        End If
                    End If
                End If

                snpInfo.Close()

            End If

            snpEmpresa.MoveNext()

        Loop

        snpEmpresa.Close()

    End Function

    ''' <summary>
    ''' Decides whether GPview_eSocial_Empresa must be rebuilt and, if so, drops it and recreates it
    ''' as a UNION over the Empresa table of every existing original company database. The return
    ''' value starts as parRecriar and, when no rebuild is forced, becomes the outcome of the
    ''' checks, telling the caller whether dependent views need rebuilding.
    ''' </summary>
    Private Function zzzCria_Visao_eSocial_Empresa(ByVal parRecriar As Boolean) As Boolean

        'Recria a view GPview_eSocial_Empresa

        Dim snpEmpresa As DAORecordset
        Dim snpInfo As DAORecordset
        Dim snpTmp As DAORecordset

        Dim Criar As Boolean = False

        Dim tmpBanco As String = ""
        Dim tmpCampo As Object = Nothing
        Dim iSQL As String

        iSQL = "SELECT * FROM RolEmpresas"

        zzzCria_Visao_eSocial_Empresa = parRecriar

        If Not supCreateRecordset(iSQL,
               128, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpEmpresa) Then
        End If

        ' With no companies registered the view is left as it is and the return keeps parRecriar.
        If snpEmpresa.EOF Then
            snpEmpresa.Close()
            Exit Function
        End If

        If parRecriar Then
            Criar = True
        Else
            tmpCampo = ""
            ' Reads the view's current text from sys.sql_modules; a missing view, a null
            ' definition or a failed read all force a rebuild.
            iSQL = "Select m.definition
                    From sys.sql_modules m
                    Join sys.objects o ON m.object_id=o.object_id
                    Join sys.schemas s ON o.schema_id=s.schema_id
                    Where o.type ='V'
                    And o.name = 'GPview_eSocial_Empresa'"

            If supCreateRecordset(iSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                If Not snpInfo.EOF Then
                    tmpCampo = snpInfo.Fields("definition").Value

                    If IsNull(tmpCampo) Then
                        Criar = True
                    Else
                        ' A definition mentioning PARAMETROS is the fallback view built at the end
                        ' of this function from the Parametros table, so that fallback is always
                        ' replaced on the next run.
                        If InStr(UCase(tmpCampo), "PARAMETROS") Then
                            Criar = True
                        Else
                            Do While Not snpEmpresa.EOF

                                If IsNull(snpEmpresa.Fields("nmFisicoDB").Value) Then
                                    tmpBanco = TraduzBancoDadosINI(snpEmpresa.Fields("cdEmpresa").Value, "GP")
                                Else
                                    tmpBanco = snpEmpresa.Fields("nmFisicoDB").Value
                                End If

                                ' Any original company database whose name followed by '.dbo' is
                                ' absent from the view text forces a rebuild; e.g. a view built
                                ' over GP001 only, with RolEmpresas now also listing an original
                                ' GP002, is recreated.
                                If EmpresaOriginal(tmpBanco) Then
                                    If InStr(UCase(tmpCampo), UCase(tmpBanco & ".dbo")) = 0 Then
                                        Criar = True
                                        Exit Do
                                    End If
                                End If

                                snpEmpresa.MoveNext()

                            Loop
                        End If
                    End If

                    ' Rewinds the company list because the rebuild loop below walks it again from
                    ' the start.
                    snpEmpresa.MoveFirst()
                Else
                    Criar = True
                End If

                snpInfo.Close()
            Else
                Criar = True
            End If

            If Not Criar Then
                ' Walks every FROM in the view text, taking the text up to '.dbo.EMPRESA E' as a
                ' database name, and forces a rebuild when one no longer exists; e.g. "...FROM
                ' GP001.dbo.EMPRESA E UNION SELECT ... FROM GP002.dbo.EMPRESA E" yields GP001 and
                ' then GP002, the +5 skipping "FROM ".
                If InStr(UCase(tmpCampo), "FROM") > 0 Then
                    Do While True
                        tmpCampo = Mid(tmpCampo, InStr(tmpCampo, "FROM") + 5)
                        tmpBanco = Mid(tmpCampo, 1, InStr(tmpCampo, ".dbo.EMPRESA E") - 1)

                        glbSQL = "SELECT * FROM master.dbo.sysdatabases WHERE name LIKE '" & tmpBanco & "'"
                        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpTmp) Then
                            If snpTmp.EOF Then
                                Criar = True
                                snpTmp.Close()
                                Exit Do
                            Else
                                snpTmp.Close()
                            End If
                        End If

                        If InStr(tmpCampo, "FROM") = 0 Then
                            Exit Do
                        End If

                    Loop
                End If
            End If

            zzzCria_Visao_eSocial_Empresa = Criar

            If Not Criar Then
                snpEmpresa.Close()
                Exit Function
            End If

        End If

        'Pegar todas as Empresas cadastradas

        'Cria uma view GPview_eSocial_Empresa com os Bancos deEmpresas e seus respectivos Bancos de Empresas
        'Não pode entrar no tratamento da Matriz (cdEmpresa = 0)

        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'GPview_eSocial_Empresa' AND TABLE_TYPE <> 'VIEW'"
        ' An object of type table with the view's name is dropped first, because SQL Server
        ' refuses CREATE VIEW while another object holds that name.
        If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma) Then
        End If

        If Not glbSnapShot.EOF() Then
            glbSQL = "DROP TABLE GPview_eSocial_Empresa"

            If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then
            End If

        End If

        glbSnapShot.Close()

        ' The DROP VIEW result is not checked, so an absent view does not stop the rebuild.
        iSQL = "DROP VIEW GPview_eSocial_Empresa"
        If supCreateRecordset(iSQL, 640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then
        End If

        iSQL = "CREATE VIEW GPview_eSocial_Empresa AS "

        Do While Not snpEmpresa.EOF
            If IsNull(snpEmpresa.Fields("nmFisicoDB").Value) Then
                tmpBanco = TraduzBancoDadosINI(snpEmpresa.Fields("cdEmpresa").Value, "GP")
            Else
                tmpBanco = snpEmpresa.Fields("nmFisicoDB").Value
            End If

            ' Only original databases that still exist contribute a SELECT, each tagging its rows
            ' with its own name as nmFisicoDB, which the dependent views later read back.
            If EmpresaOriginal(tmpBanco) Then
                glbSQL = "SELECT * FROM master.dbo.sysdatabases WHERE name LIKE '" & tmpBanco & "'"
                If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                    If Not snpInfo.EOF Then
                        iSQL = iSQL & " SELECT '" & tmpBanco & "' as nmFisicoDB, E.cdempresa, E.TpInscricao, E.NrInscricao, E.NmEmpresa "
                        iSQL = iSQL & " FROM " & tmpBanco & ".dbo.EMPRESA E "
                        iSQL = iSQL & " UNION"

                    End If
                    snpInfo.Close()
                End If
            End If

            snpEmpresa.MoveNext()
        Loop

        snpEmpresa.Close()

        ' A text unchanged from the base means no database qualified; otherwise the trailing "
        ' UNION" is trimmed exactly as in eSocial_TemFichaFinanceira.
        If iSQL <> "CREATE VIEW GPview_eSocial_Empresa AS " Then
            iSQL = Mid(iSQL, 1, Len6(iSQL) - 6)

            If Not supCreateRecordset(iSQL,
                640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then

                supSMsgBox("Ocorreu problema ao criar a relação de Empresas para o eSocial." & vbCr & ErrorToString(), 48)
                Resume
            End If
        End If

        ' Fallback view with code 0, inscription 0 and physical name 'GPSemEmpresa', one row per
        ' Parametros row, so readers still find the expected columns; because its text mentions
        ' Parametros, the next run rebuilds it.
        If iSQL = "CREATE VIEW GPview_eSocial_Empresa AS " Then
            iSQL = "CREATE VIEW GPview_eSocial_Empresa AS "
            iSQL = iSQL & " SELECT 'GPSemEmpresa' as nmFisicoDB, 0 as cdempresa, 0 as TpInscricao, 0 as NrInscricao, 'SemEmpresa' as NmEmpresa"
            iSQL = iSQL & " FROM Parametros"

            If Not supCreateRecordset(iSQL,
                0, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then

                supSMsgBox("Ocorreu problema ao criar a relação de Empresas para o eSocial." & vbCr & ErrorToString(), 48)
                Resume
            End If
        End If

    End Function

    ''' <summary>
    ''' Rebuilds GPview_eSocial_EmpresaPessoa from the databases listed in GPview_eSocial_Empresa,
    ''' first forcing a rebuild of the company view when it is not present as a view. Without a
    ''' forced rebuild it only acts when the current definition lacks one of the listed databases,
    ''' and it does nothing when the company view has no rows.
    ''' </summary>
    Private Sub zzzCria_Visao_eSocial_EmpresaPessoa(ByVal parRecriar As Boolean)

        'Verifica se na tabela Pessoa, o campo alterado está presenta na tabela Pessoa

        Dim snpEmpresa As DAORecordset
        Dim snpInfo As DAORecordset

        Dim tmpRecriar As Boolean = False

        Dim tmpBanco As String = ""
        Dim tmpCampo As Object = Nothing
        Dim iSQL As String = ""

        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'GPview_eSocial_Empresa' AND TABLE_TYPE = 'VIEW'"

        ' A failed check or no VIEW row means the company view is missing, so it is rebuilt
        ' unconditionally before being read below.
        If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma) Then
            zzzCria_Visao_eSocial_Empresa(True)
        Else
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                zzzCria_Visao_eSocial_Empresa(True)
            End If
        End If

        iSQL = "SELECT * FROM GPview_eSocial_Empresa"

        ' If the company view cannot be read or is empty, the person view is left untouched.
        If Not supCreateRecordset(iSQL,
               128, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpEmpresa) Then
            Exit Sub
        End If

        If snpEmpresa.EOF Then
            snpEmpresa.Close()
            Exit Sub
        End If

        If parRecriar Then
            tmpRecriar = True
        Else
            tmpCampo = ""

            iSQL = "Select m.definition
                    From sys.sql_modules m
                    Join sys.objects o ON m.object_id=o.object_id
                    Join sys.schemas s ON o.schema_id=s.schema_id
                    Where o.type ='V'
                    And o.name = 'GPview_eSocial_EmpresaPessoa'"

            If supCreateRecordset(iSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                If Not snpInfo.EOF Then
                    tmpCampo = snpInfo.Fields("definition").Value

                    If IsNull(tmpCampo) Then
                        tmpRecriar = True
                    Else
                        ' Uses nmFisicoDB exactly as stored in the company view, so a rebuild
                        ' happens when some listed database is absent from the text; a database
                        ' present in the person view but no longer in the company view does not by
                        ' itself trigger one.
                        Do While Not snpEmpresa.EOF
                            tmpBanco = snpEmpresa.Fields("nmFisicoDB").Value

                            If InStr(UCase(tmpCampo), UCase(tmpBanco & ".dbo")) = 0 Then
                                tmpRecriar = True
                                Exit Do
                            End If

                            snpEmpresa.MoveNext()
                        Loop
                    End If

                    snpEmpresa.MoveFirst()
                Else
                    tmpRecriar = True
                End If

                snpInfo.Close()
            Else
                tmpRecriar = True
            End If

            If Not tmpRecriar Then
                snpEmpresa.Close()
                Exit Sub
            End If
        End If

        'Pegar todas as Empresas cadastradas

        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'GPview_eSocial_EmpresaPessoa' AND TABLE_TYPE <> 'VIEW'"

        ' Here a failed check skips the drop, and the snapshot is closed only when the check ran.
        If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma) Then
            If Not glbSnapShot.EOF() Then
                glbSQL = "DROP TABLE GPview_eSocial_EmpresaPessoa"

                If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then
                End If
            End If

            glbSnapShot.Close()

        End If

        iSQL = "DROP VIEW GPview_eSocial_EmpresaPessoa"

        If supCreateRecordset(iSQL, 640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then
        End If

        iSQL = "CREATE VIEW GPview_eSocial_EmpresaPessoa AS "

        Do While Not snpEmpresa.EOF
            tmpBanco = snpEmpresa.Fields("nmFisicoDB").Value
            glbSQL = "Select * from master.dbo.sysdatabases where name like '" & tmpBanco & "'"

            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                If Not snpInfo.EOF Then
                    ' The ON (1=1) join pairs every person with every row of that database's
                    ' Empresa table, stamping each person with the company's code and inscription.
                    iSQL = iSQL & " SELECT E.cdempresa, E.TpInscricao, E.NrInscricao, "
                    iSQL = iSQL & " P.cdPessoa , P.nmPessoa, P.NrCpf, P.NrPis, P.DtNascimento, P.nmMae, P.cdClone, P.nrIdentidade "
                    iSQL = iSQL & " FROM " & tmpBanco & ".dbo.PESSOA P "
                    iSQL = iSQL & " INNER JOIN " & tmpBanco & ".dbo.EMPRESA E ON (1=1) "
                    iSQL = iSQL & " UNION"
                End If

                snpInfo.Close()
            End If

            snpEmpresa.MoveNext()

        Loop

        snpEmpresa.Close()

        If iSQL <> "CREATE VIEW GPview_eSocial_EmpresaPessoa AS " Then
            iSQL = Mid(iSQL, 1, Len6(iSQL) - 6)

            If Not supCreateRecordset(iSQL,
                640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then

                supSMsgBox("Ocorreu problema ao criar a relação de Pessoas para o eSocial." & vbCr & ErrorToString(), 48)
                Resume
            End If
        End If

        ' Fallback with the same column layout and no rows (WHERE 1=0), used when none of the
        ' listed databases exists.
        If iSQL = "CREATE VIEW GPview_eSocial_EmpresaPessoa AS " Then
            iSQL = "CREATE VIEW GPview_eSocial_EmpresaPessoa AS "
            iSQL = iSQL & " SELECT 0 as cdempresa, 0 as TpInscricao, 0 as NrInscricao, "
            iSQL = iSQL & " 0 as cdPessoa , 0 as nmPessoa, 0 as NrCpf, 0 as NrPis, null as DtNascimento, '' as nmMae, '' as cdClone, '' as nrIdentidade "
            iSQL = iSQL & " FROM Parametros WHERE 1=0"
            If Not supCreateRecordset(iSQL,
                640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then

                supSMsgBox("Ocorreu problema ao criar a relação de Pessoas para o eSocial." & vbCr & ErrorToString(), 48)
                Resume
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same flow as zzzCria_Visao_eSocial_EmpresaPessoa, producing one row per Funcionario and
    ''' Empresa row with person, matrícula, contract and admission and termination dates.
    ''' </summary>
    Private Sub zzzCria_Visao_eSocial_EmpresaFuncionario(ByVal parRecriar As Boolean)

        'Verifica se na tabela Funcionario, o campo alterado está presenta na tabela Pessoa

        Dim snpEmpresa As DAORecordset
        Dim snpInfo As DAORecordset

        Dim tmpRecriar As Boolean = False

        Dim tmpBanco As String = ""
        Dim tmpCampo As Object = Nothing
        Dim iSQL As String = ""

        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'GPview_eSocial_Empresa' AND TABLE_TYPE = 'VIEW'"

        If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma) Then
            zzzCria_Visao_eSocial_Empresa(True)
        Else
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                zzzCria_Visao_eSocial_Empresa(True)
            End If
        End If

        iSQL = "SELECT * FROM GPview_eSocial_Empresa"

        If Not supCreateRecordset(iSQL,
               128, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpEmpresa) Then
            Exit Sub
        End If

        If snpEmpresa.EOF Then
            snpEmpresa.Close()
            Exit Sub
        End If

        If parRecriar Then
            tmpRecriar = True
        Else
            tmpCampo = ""

            iSQL = "Select m.definition
                    From sys.sql_modules m
                    Join sys.objects o ON m.object_id=o.object_id
                    Join sys.schemas s ON o.schema_id=s.schema_id
                    Where o.type ='V'
                    And o.name = 'GPview_eSocial_EmpresaFuncionario'"

            If supCreateRecordset(iSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                If Not snpInfo.EOF Then
                    tmpCampo = snpInfo.Fields("definition").Value

                    If IsNull(tmpCampo) Then
                        tmpRecriar = True
                    Else
                        Do While Not snpEmpresa.EOF
                            tmpBanco = snpEmpresa.Fields("nmFisicoDB").Value

                            If InStr(UCase(tmpCampo), UCase(tmpBanco & ".dbo")) = 0 Then
                                tmpRecriar = True
                                Exit Do
                            End If

                            snpEmpresa.MoveNext()
                        Loop
                    End If

                    snpEmpresa.MoveFirst()
                Else
                    tmpRecriar = True
                End If

                snpInfo.Close()
            Else
                tmpRecriar = True
            End If

            If Not tmpRecriar Then
                snpEmpresa.Close()
                Exit Sub
            End If
        End If

        'Pegar todas as Empresas cadastradas

        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'GPview_eSocial_EmpresaFuncionario' AND TABLE_TYPE <> 'VIEW'"

        If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma) Then
            If Not glbSnapShot.EOF() Then
                glbSQL = "DROP TABLE GPview_eSocial_EmpresaFuncionario"

                If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then
                End If
            End If

            glbSnapShot.Close()
        End If

        iSQL = "DROP VIEW GPview_eSocial_EmpresaFuncionario"

        If supCreateRecordset(iSQL, 640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then
        End If

        iSQL = "CREATE VIEW GPview_eSocial_EmpresaFuncionario AS "

        Do While Not snpEmpresa.EOF
            tmpBanco = snpEmpresa.Fields("nmFisicoDB").Value
            glbSQL = "Select * from master.dbo.sysdatabases where name like '" & tmpBanco & "'"

            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                If Not snpInfo.EOF Then
                    iSQL = iSQL & " SELECT E.cdempresa, E.tpInscricao, E.NrInscricao, "
                    iSQL = iSQL & " F.cdPessoa , F.cdMatricula, F.sqContrato, F.DtAdmissao, F.dtRescisao "
                    iSQL = iSQL & " FROM " & tmpBanco & ".dbo.Funcionario F "
                    iSQL = iSQL & " INNER JOIN " & tmpBanco & ".dbo.EMPRESA E ON (1=1) "
                    ' This builder appends " UNION " with a trailing space; trimming six
                    ' characters removes "UNION " and leaves only a trailing space before the
                    ' final text runs.
                    iSQL = iSQL & " UNION "
                End If

                snpInfo.Close()
            End If

            snpEmpresa.MoveNext()

        Loop

        snpEmpresa.Close()

        If iSQL <> "CREATE VIEW GPview_eSocial_EmpresaFuncionario AS " Then
            iSQL = Mid(iSQL, 1, Len6(iSQL) - 6)

            If Not supCreateRecordset(iSQL,
                640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then

                supSMsgBox("Ocorreu problema ao criar a relação de Funcionários para o eSocial." & vbCr & ErrorToString(), 48)
                Resume
            End If
        End If

        If iSQL = "CREATE VIEW GPview_eSocial_EmpresaFuncionario AS " Then
            iSQL = "CREATE VIEW GPview_eSocial_EmpresaFuncionario AS "
            iSQL = iSQL & " SELECT 0 as cdempresa, 0 as tpInscricao, 0 as NrInscricao, "
            iSQL = iSQL & " 0 as cdPessoa , 0 as cdMatricula, 0 as sqContrato, null as DtAdmissao, null as dtRescisao "
            iSQL = iSQL & " FROM Parametros where 1=0"
            If Not supCreateRecordset(iSQL,
                640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then

                supSMsgBox("Ocorreu problema ao criar a relação de Funcionários para o eSocial." & vbCr & ErrorToString(), 48)
                Resume
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same flow as the person builder, producing one row per DEPENDENTE link (person and dependent
    ''' person) joined to the database's Empresa row.
    ''' </summary>
    Private Sub zzzCria_Visao_eSocial_EmpresaPessoaDependente(ByVal parRecriar As Boolean)

        'Verifica se na tabela Dependente, o campo alterado está presenta na tabela Pessoa ou Dependente

        Dim snpEmpresa As DAORecordset
        Dim snpInfo As DAORecordset

        Dim tmpRecriar As Boolean = False

        Dim tmpBanco As String = ""
        Dim tmpCampo As Object = Nothing
        Dim iSQL As String = ""

        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'GPview_eSocial_Empresa' AND TABLE_TYPE = 'VIEW'"

        If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma) Then
            zzzCria_Visao_eSocial_Empresa(True)
        Else
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                zzzCria_Visao_eSocial_Empresa(True)
            End If
        End If

        iSQL = "SELECT * FROM GPview_eSocial_Empresa"

        If Not supCreateRecordset(iSQL,
               128, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpEmpresa) Then
            Exit Sub
        End If

        If snpEmpresa.EOF Then
            snpEmpresa.Close()
            Exit Sub
        End If

        If parRecriar Then
            tmpRecriar = True
        Else
            tmpCampo = ""

            iSQL = "Select m.definition
                    From sys.sql_modules m
                    Join sys.objects o ON m.object_id=o.object_id
                    Join sys.schemas s ON o.schema_id=s.schema_id
                    Where o.type ='V'
                    And o.name = 'GPview_eSocial_EmpresaPessoaDependente'"


            If supCreateRecordset(iSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                If Not snpInfo.EOF Then
                    tmpCampo = snpInfo.Fields("definition").Value

                    If IsNull(tmpCampo) Then
                        tmpRecriar = True
                    Else
                        Do While Not snpEmpresa.EOF
                            tmpBanco = snpEmpresa.Fields("nmFisicoDB").Value

                            If InStr(UCase(tmpCampo), UCase(tmpBanco & ".dbo")) = 0 Then
                                tmpRecriar = True
                                Exit Do
                            End If

                            snpEmpresa.MoveNext()
                        Loop
                    End If

                    snpEmpresa.MoveFirst()
                Else
                    tmpRecriar = True
                End If

                snpInfo.Close()
            Else
                tmpRecriar = True
            End If

            If Not tmpRecriar Then
                snpEmpresa.Close()
                Exit Sub
            End If
        End If

        'Pegar todas as Empresas cadastradas

        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'GPview_eSocial_EmpresaPessoaDependente' AND TABLE_TYPE <> 'VIEW'"

        If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma) Then
            If Not glbSnapShot.EOF() Then
                glbSQL = "DROP TABLE GPview_eSocial_EmpresaPessoaDependente"

                If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then
                End If
            End If

            glbSnapShot.Close()
        End If

        iSQL = "DROP VIEW GPview_eSocial_EmpresaPessoaDependente"

        If supCreateRecordset(iSQL, 640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then
        End If

        iSQL = "CREATE VIEW GPview_eSocial_EmpresaPessoaDependente AS "

        Do While Not snpEmpresa.EOF
            tmpBanco = snpEmpresa.Fields("nmFisicoDB").Value
            glbSQL = "Select * from master.dbo.sysdatabases where name like '" & tmpBanco & "'"

            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
                If Not snpInfo.EOF Then
                    iSQL = iSQL & " SELECT E.cdempresa, E.tpInscricao, E.NrInscricao, "
                    iSQL = iSQL & " D.cdPessoa , D.cdPessoaDependente "
                    iSQL = iSQL & " FROM " & tmpBanco & ".dbo.DEPENDENTE D "
                    iSQL = iSQL & " INNER JOIN " & tmpBanco & ".dbo.EMPRESA E ON (1=1) "
                    iSQL = iSQL & " UNION"
                End If

                snpInfo.Close()
            End If

            snpEmpresa.MoveNext()

        Loop

        snpEmpresa.Close()

        If iSQL <> "CREATE VIEW GPview_eSocial_EmpresaPessoaDependente AS " Then
            iSQL = Mid(iSQL, 1, Len6(iSQL) - 6)

            If Not supCreateRecordset(iSQL,
                640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then

                supSMsgBox("Ocorreu problema ao criar a relação de Dependentes para o eSocial." & vbCr & ErrorToString(), 48)
                Resume
            End If
        End If

        If iSQL = "CREATE VIEW GPview_eSocial_EmpresaPessoaDependente AS " Then
            iSQL = "CREATE VIEW GPview_eSocial_EmpresaPessoaDependente AS "
            iSQL = iSQL & " SELECT 0 as cdempresa, 0 as tpInscricao, 0 as NrInscricao, "
            iSQL = iSQL & " 0 as cdPessoa , 0 as cdPessoaDependente "
            iSQL = iSQL & " FROM Parametros where 1=0 "

            If Not supCreateRecordset(iSQL,
                640, glbDatabase, glbDataBaseODBC, , glbPlataforma) Then

                supSMsgBox("Ocorreu problema ao criar a relação de Dependentes para o eSocial." & vbCr & ErrorToString(), 48)
                Resume
            End If
        End If
    End Sub
    ''' <summary>
    ''' True only when the named database exists and its Empresa table has a row whose
    ''' inEmpresaCopia equals the SHA1 of the fixed literal, 'Original' and the Empresa table's
    ''' creation date. A missing column is added and stamped first, so a database seen for the first
    ''' time is judged by its name: 'Loja' becomes original, 'Loja (Cópia)' does not. Any failed
    ''' step returns False.
    ''' </summary>
    Public Function EmpresaOriginal(ByVal parlocUser As String) As Boolean 'verificado, varíavel válida no ESocial
        'Se o HASH não é compatível com as regras de Empresa Original, então retorna False
        ' para não atualizar o campo de Empresa Original ou Cópia

        Dim snpWork As DAORecordset
        Dim tmpSQL As String

        ' Existence check through sysdatabases; with no '%' in the name the LIKE matches that
        ' name, though an underscore in it still matches any single character.
        tmpSQL = "SELECT * FROM master.dbo.sysdatabases WHERE name LIKE '" & parlocUser & "'"

        EmpresaOriginal = False


        If Not supCreateRecordset(tmpSQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If snpWork.EOF Then
            snpWork.Close()
            Exit Function
        End If

        snpWork.Close()

        ' Looks for the inEmpresaCopia column on the user table Empresa through that database's
        ' own syscolumns and sysobjects.
        tmpSQL = "Select SC.name, length"
        tmpSQL = tmpSQL & " from " & parlocUser & ".dbo.syscolumns SC, " & parlocUser & ".dbo.sysobjects SO"
        tmpSQL = tmpSQL & " where SC.id = SO.id"
        tmpSQL = tmpSQL & " and SC.id = SO.id"
        tmpSQL = tmpSQL & " and SO.xtype = 'U' and SO.Name = 'Empresa'"
        tmpSQL = tmpSQL & " and SC.name = 'inEmpresaCopia'"


        If Not supCreateRecordset(tmpSQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If

        ' Column missing: it is added and then stamped with the same expression as
        ' eSocial_EmpresaGravaCredencialOriginalCopia, taking 'Original' or 'Cópia' from the
        ' company name.
        If snpWork.EOF Then
            tmpSQL = "ALTER TABLE " & parlocUser & ".dbo.EMPRESA ADD inEmpresaCopia varchar(256) "
            If Not supCreateRecordset(tmpSQL, 512, glbDatabase, glbDataBaseODBC,, glbPlataforma) Then
                snpWork.Close()
                Exit Function
            End If

            tmpSQL = "UPDATE " & parlocUser & ".dbo.Empresa"
            tmpSQL = tmpSQL & " SET inEmpresaCopia ="
            tmpSQL = tmpSQL & " (SELECT HASHBYTES('SHA1',"
            tmpSQL = tmpSQL & " CONVERT(varchar,('Senha')) +"
            tmpSQL = tmpSQL & " CONVERT(varchar,(SELECT CASE CHARINDEX('(Cópia)',NmEmpresa) WHEN 0 THEN 'Original' ELSE 'Cópia' END FROM " & parlocUser & ".dbo.EMPRESA)) +"
            tmpSQL = tmpSQL & " CONVERT(varchar,(SELECT crdate FROM " & parlocUser & ".dbo.sysobjects WHERE name = 'Empresa'))"
            tmpSQL = tmpSQL & " ))"

            If Not supCreateRecordset(tmpSQL, 512, glbDatabase, glbDataBaseODBC,, glbPlataforma) Then
                snpWork.Close()
                Exit Function
            End If

        End If
        snpWork.Close()

        ' The expected hash fixes 'Original', so a value stamped with 'Cópia', or stamped when the
        ' Empresa table had a different creation date, finds no row.
        tmpSQL = "SELECT cdEmpresa, nmEmpresa FROM " & parlocUser & ".dbo.Empresa "
        tmpSQL = tmpSQL & " WHERE inEmpresaCopia = "
        tmpSQL = tmpSQL & " (SELECT HASHBYTES('SHA1', "
        tmpSQL = tmpSQL & " CONVERT(varchar,('Senha')) + "
        tmpSQL = tmpSQL & " CONVERT(varchar,'Original') + "
        tmpSQL = tmpSQL & "CONVERT(varchar,(SELECT crdate FROM " & parlocUser & ".dbo.sysobjects WHERE name = 'Empresa')) "
        tmpSQL = tmpSQL & " ))"

        If Not supCreateRecordset(tmpSQL, 512, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpWork) Then
            EmpresaOriginal = False
            Exit Function
        End If

        If snpWork.EOF Then
            EmpresaOriginal = False
        Else
            EmpresaOriginal = True
        End If

        snpWork.Close()

    End Function


    Public Function eSocial_LogParametrosCalculo_GPG_Grava(parNmFuncionalidade As String, parDsConteudo As String) As Boolean

        Return False

    End Function
    Public Function eSocial_LogParametrosCalculo_Grava(parNmFuncionalidade As String, parDsConteudo As String) As Boolean
        'verificado, varíavel de texto válida no ESocial

        Return False

    End Function
    Public Function eSocial_LogParametrosCalculo_Verifica() As Boolean

    End Function
    ''' <summary>
    ''' True when the first space-separated word of the address equals the abbreviation, ignoring
    ''' case; e.g. 'rua das Flores' with 'Rua' is True, 'Av. Brasil' with 'AV' is False because the
    ''' word is 'AV.'. parAbrev is ByRef, so the caller's variable comes back uppercased.
    ''' </summary>
    Public Function eSocial_Valida_TipoLogradouro(parEndereco As String, ByRef parAbrev As String) As Boolean

        Dim iSeparado() As String

        eSocial_Valida_TipoLogradouro = True

        iSeparado = Split6(parEndereco, " ")

        iSeparado(0) = UCase(iSeparado(0))

        parAbrev = UCase(parAbrev)

        If iSeparado(0) <> parAbrev Then
            eSocial_Valida_TipoLogradouro = False
        End If

    End Function
    ''' <summary>
    ''' Parses the text as a decimal in invariant culture and looks up the current company in the
    ''' company view with that number; True only when the row exists with nrInscricao above 0.
    ''' Leading zeros vanish in the round trip, e.g. '00123' is queried as 123. Blank or non-numeric
    ''' text gives False, while a failed query returns True because the result was already set.
    ''' </summary>
    Public Function InscricaoEmpresaValida(parNrInscricao As String) As Boolean
        Dim tmpSQL As String
        Dim snpWork As DAORecordset

        'Tratamento para CNPJ ainda não cadastrado ou sem Empresa ligada à filial
        If parNrInscricao = "" Then
            InscricaoEmpresaValida = False
            Exit Function
        End If

        Dim tmpNrInscricao As Decimal
        If Not Decimal.TryParse(parNrInscricao, NumberStyles.Float, CultureInfo.InvariantCulture, tmpNrInscricao) Then
            InscricaoEmpresaValida = False
            Exit Function
        End If

        InscricaoEmpresaValida = True

        tmpSQL = "SELECT * FROM GPview_eSocial_Empresa"
        tmpSQL = tmpSQL & " WHERE nrInscricao = " & tmpNrInscricao.ToString(CultureInfo.InvariantCulture)
        tmpSQL = tmpSQL & " AND cdEmpresa = " & glbCdEmpresa

        If Not supCreateRecordset(tmpSQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            If snpWork.Fields("nrInscricao").Value > 0 Then
                InscricaoEmpresaValida = True
            Else
                InscricaoEmpresaValida = False
            End If
        Else
            InscricaoEmpresaValida = False
        End If
        snpWork.Close()
    End Function
    ''' <summary>
    ''' Writes default eSocial codes for one worker contract, each resolved through clseSocialValida
    ''' from a field name and item number into an ID: indAdmissao item 1 only without a
    ''' reintegration date, tpContr item 1 or 2 by contract end date, natAtividade item 1 only
    ''' without an end date. It stops at the first failed UPDATE and returns False, with earlier
    ''' updates already applied.
    ''' </summary>
    Public Function eSocial_InicializaDadosFuncionario(parCdMatricula, parSqContrato) As Boolean
        Dim clsSocialVale As New clseSocialValida
        Dim locCdCampoItem As Integer

        locCdCampoItem = clsSocialVale.RetornaCampoItemID(clsSocialVale.RetornaCampoID("indAdmissao"), 1)

        eSocial_InicializaDadosFuncionario = False

        glbSQL = "Update Funcionario set indAdmissao = " & locCdCampoItem & " where CdMatricula = " & parCdMatricula
        glbSQL = glbSQL & " And SqContrato = " & parSqContrato
        glbSQL = glbSQL & " And dtReintegracao is null"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma) Then Exit Function

        ' Item 1 goes to contracts without dtFimContrato and item 2 to those with one; the two
        ' conditions are complementary, so each contract receives exactly one of them.
        locCdCampoItem = clsSocialVale.RetornaCampoItemID(clsSocialVale.RetornaCampoID("tpContr"), 1)

        glbSQL = "Update Funcionario set tpContrato = " & locCdCampoItem & " where CdMatricula = " & parCdMatricula
        glbSQL = glbSQL & " And SqContrato = " & parSqContrato
        glbSQL = glbSQL & " And dtFimContrato is null"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma) Then Exit Function

        locCdCampoItem = clsSocialVale.RetornaCampoItemID(clsSocialVale.RetornaCampoID("tpContr"), 2)

        glbSQL = "Update Funcionario set tpContrato = " & locCdCampoItem & " where CdMatricula = " & parCdMatricula
        glbSQL = glbSQL & " And SqContrato = " & parSqContrato
        glbSQL = glbSQL & " And not(dtFimContrato is null)"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma) Then Exit Function

        locCdCampoItem = clsSocialVale.RetornaCampoItemID(clsSocialVale.RetornaCampoID("natAtividade"), 1)

        'Natureza da Atividade - Urbano
        glbSQL = "Update Funcionario set cdNaturezaAtividade = " & locCdCampoItem & " where CdMatricula = " & parCdMatricula
        glbSQL = glbSQL & " And SqContrato = " & parSqContrato
        glbSQL = glbSQL & " And dtFimContrato is null"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma) Then Exit Function

        eSocial_InicializaDadosFuncionario = True

    End Function
    ''' <summary>
    ''' Returns an open recordset of every company database in GPview_eSocial_Empresa with the same
    ''' inscription as the current company's Empresa row; the caller owns it and must close it.
    ''' Nothing is returned when either query fails.
    ''' </summary>
    Public Function eSocial_RetornaBancosDadosEmpresasMesmoCNPJ() As DAORecordset
        ' Retorna snapshot com bancos de dados de empresas com mesmo CNPJ

        Dim tmpSQL As String
        Dim snpWork As DAORecordset
        Dim snpInfo As DAORecordset

        eSocial_RetornaBancosDadosEmpresasMesmoCNPJ = Nothing

        'pega informações da empresa
        tmpSQL = " SELECT tpInscricao, nrInscricao FROM Empresa"

        ' The inscription comes from the company database's own Empresa table, not from
        ' glbTpInscricao and glbNrInscricao.
        If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If

        'pega dados das empresas 
        If Not supCreateRecordset(" SELECT tpInscricao, nrInscricao, nmFisicoDB FROM GPview_eSocial_Empresa" &
                              " WHERE tpInscricao = " & snpWork!tpInscricao.Value &
                              " AND nrInscricao = " & snpWork!nrInscricao.Value _
                              , 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpInfo) Then
            Exit Function
        End If

        eSocial_RetornaBancosDadosEmpresasMesmoCNPJ = snpInfo
    End Function
    ''' <summary>
    ''' Runs an SQL template once per company database of the same inscription, replacing every {DB}
    ''' with the physical name and joining the copies with UNION; e.g. 'SELECT MAX(X) AS U FROM
    ''' {DB}.dbo.T' over GP001 and GP002 becomes '... FROM GP001.dbo.T UNION ... FROM GP002.dbo.T'.
    ''' UNION also merges identical rows from different databases.
    ''' </summary>
    Public Function eSocial_ExecutaSelectEmTodasEmpresasDoMesmoCNPJ(SQL As String) As DAORecordset
        Dim iSQL As String
        Dim snpWork As DAORecordset
        Dim snpReceita As DAORecordset

        snpWork = eSocial_RetornaBancosDadosEmpresasMesmoCNPJ()
        iSQL = ""
        Do While Not snpWork.EOF
            iSQL = iSQL & Replace(SQL, "{DB}", snpWork.Fields("nmFisicoDB").Value) & " UNION"
            snpWork.MoveNext()
        Loop

        snpWork.Close()
        ' With no databases the text stays empty, no query runs and Nothing is returned.
        If iSQL <> "" Then
            iSQL = Mid(iSQL, 1, Len6(iSQL) - 6)
            If Not supCreateRecordset(iSQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpReceita) Then
                Exit Function
            End If
        End If

        eSocial_ExecutaSelectEmTodasEmpresasDoMesmoCNPJ = snpReceita
    End Function
    Public Function eSocial_DatasValidasAmbienteeSocialProducao()
        Return eSocialFila.DatasValidasAmbienteeSocialProducao()
    End Function
    ''' <summary>
    ''' True when at least one eSocial_Parametros row has inAmbiente = 1; a failed query gives
    ''' False.
    ''' </summary>
    Public Function eSocial_EmpresasEstaoNoAmbienteDeProducaoDoESocial() As Boolean
        Dim db As String
        Dim empresaEmProducao As Boolean
        empresaEmProducao = False

        db = "select count(*) qtde from eSocial_Parametros WHERE inAmbiente = 1"

        If supConsultaSQL(db, 0, glbDataBaseODBC, snpWork) Then
            empresaEmProducao = snpWork.Fields("qtde").Value >= 1
            snpWork.Close()
        End If

        Return empresaEmProducao

    End Function
    ''' <summary>
    ''' Same count restricted to one grouping company; e.g. cdEmpresa 4 counts only rows whose
    ''' cdEmpresaAgrupadora is 4.
    ''' </summary>
    Public Function eSocial_EmpresaEstaNoAmbienteDeProducaoDoESocial(cdEmpresa As Integer) As Boolean
        Dim db As String
        Dim empresaEmProducao As Boolean
        empresaEmProducao = False

        db = $"SELECT COUNT(*) qtde FROM eSocial_Parametros WHERE inAmbiente = 1 AND cdEmpresaAgrupadora = {cdEmpresa} "

        If supConsultaSQL(db, 0, glbDataBaseODBC, snpWork) Then
            empresaEmProducao = snpWork.Fields("qtde").Value >= 1
            snpWork.Close()
        End If

        Return empresaEmProducao
    End Function
    ''' <summary>
    ''' Highest NrideRecPgto across the HistoricoRescisao tables of all databases with the current
    ''' inscription, plus 1; nulls are skipped, so maxima 7 and 12 give 13 and no values at all give
    ''' 1. The running value is a Short, so a stored maximum above 32767 raises an overflow on
    ''' assignment.
    ''' </summary>
    Public Function RetornaProximaNumeracaoRecibo() As Short
        Dim rs As DAORecordset
        Dim locNumeracao As Short = 0

        rs = eSocial_ExecutaSelectEmTodasEmpresasDoMesmoCNPJ(" SELECT MAX(NrideRecPgto) AS ULTIMO" &
                                                            " FROM {DB}.dbo.HistoricoRescisao ")

        Do While Not rs.EOF
            If Not IsNull(rs![Ultimo].Value) Then
                If rs![Ultimo].Value > locNumeracao Then
                    locNumeracao = rs![Ultimo].Value
                End If
            End If
            rs.MoveNext()
        Loop

        Return locNumeracao + 1

    End Function
    ''' <summary>
    ''' Case-insensitive exact match of the database name, done by uppercasing both sides instead of
    ''' relying on LIKE; True only when a row comes back.
    ''' </summary>
    Public Function Verifica_BancoDados_Empresa_Existe(ByVal parNomeDataBase As String) As Boolean
        Verifica_BancoDados_Empresa_Existe = False
        glbSQL = "select * from master.dbo.sysdatabases where upper(name) = '" & UCase(parNomeDataBase) & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            Verifica_BancoDados_Empresa_Existe = True
        End If

        snpWork.Close()

    End Function
    ''' <summary>
    ''' Does nothing when the licence check returns 0. With criticisms it warns the user and writes
    ''' them to a log file through GravaLogFisicamente; with none, it warns about the installation
    ''' only when pOeracoes is Nothing.
    ''' </summary>
    Public Sub Mensagens_eSocial_FalhaEnvio(pListaCriticas As List(Of CamposCritica), pOeracoes As Object)
        If funHabilitaeSocial("Eventos") = 0 Then Exit Sub
        If pListaCriticas.Count > 0 Then
            supSMsgBox("Ocorreram Críticas que impedem a geração do Evento ao eSocial. Entre em contato com o Suporte do Produto.", 16)
            GravaLogFisicamente(pListaCriticas)
        Else
            If pOeracoes Is Nothing Then
                supSMsgBox("Foi encontrado um problema na sua instalação que irá impactar no envio das informações para o eSocial. Verifique sua instalação ou entre em contato com a central de atendimento!", 16)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes each criticism message on its own line to a new file named eSocial_Log_ plus a
    ''' timestamp, inside a subfolder named after the company code padded to four digits; e.g.
    ''' company 7 writes under glbPathDatabase\0007\. The file has no extension, and StreamWriter
    ''' raises an exception when that subfolder does not exist.
    ''' </summary>
    Public Function GravaLogFisicamente(pListaCriticas As List(Of CamposCritica))
        Dim nomeArquivo As String
        nomeArquivo = "eSocial_Log_"

        ' The timestamp goes down to the second, so two logs written in the same second share a
        ' name and the later one overwrites the earlier.
        nomeArquivo += Format6(Date.Now, "yyyyMMddhhmmss")

        If Right(glbPathDatabase, 1) = "\" Then
            nomeArquivo = glbPathDatabase & Format6(glbCdEmpresa, "0000") & "\" & Trim(nomeArquivo)
        Else
            nomeArquivo = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000") & "\" & Trim(nomeArquivo)
        End If

        Dim arquivo As StreamWriter

        arquivo = New StreamWriter(nomeArquivo)

        For Each item As CamposCritica In pListaCriticas
            arquivo.WriteLine(item.Mensagem)
        Next
        arquivo.Close()
        arquivo.Dispose()
    End Function

    ''' <summary>
    ''' Returns CPF and PIS for one worker contract from the company database, with the CPF
    ''' reformatted to eleven digits so lost leading zeros come back; e.g. 1234567890 becomes
    ''' 01234567890.
    ''' </summary>
    Public Function BuscarDadosPessoa(cdMatricula As Integer, sqContrtao As Integer) As clsContainer

        Dim sql As String = "  SELECT   P.nrCPF cpfTrab"
        Dim retorno As New clsContainer
        sql += "   , P.NrPis nisTrab"
        sql += "    FROM FUNCIONARIO F"
        sql += "   INNER JOIN pessoa P on p.CdPessoa = F.cdPessoa"
        sql += "          WHERE F.cdMatricula = " & cdMatricula
        sql += "            AND F.SqContrato  = " & sqContrtao
        retorno.LoadFromSQL(sql, glbDatabaseEmpresaODBC)

        retorno.Fields("cpfTrab").AsString = Format6(retorno.Fields("cpfTrab").AsString, "00000000000")

        Return retorno
    End Function

    ''' <summary>
    ''' Each call consumes a value from the sequence, even when the result is never used. A value of
    ''' 42 returns "GARMETIX42".
    ''' </summary>
    Public Function RecuperarMatriculaEsocial() As String
        ' The sequence is read through glbDataBaseODBC, not through the company database
        ' connection.
        Dim clsContainer As New clsContainer
        Dim sql As String = "select NEXT VALUE FOR  DBO.SEQ_MATRICULA_ESOCIAL as proxima_matricula"
        clsContainer.LoadFromSQL(sql, glbDataBaseODBC)
        Return "GARMETIX" & clsContainer.Fields("proxima_matricula").AsString
    End Function

    ''' <summary>
    ''' True when the worker's vínculo maps to a category in the list below. Funcionario and
    ''' VinculoEmpregaticio come from the company connection, and the category table from the
    ''' database named by TraduzBancoDadosINI for "GPG". This list is not the same as the one in
    ''' eSocial_EhFuncionarioSemVinculoEmpregaticioComAEmprera (305 here, 903 there), so the two
    ''' functions can answer differently for one worker.
    ''' </summary>
    Public Function ehTrabalhadorSemVinculo(cdMatricula As Integer, sqContrato As Integer)

        Dim bancoGpg As String = TraduzBancoDadosINI(glbCdEmpresa, "GPG")


        Dim clsContainer As New clsContainer

        Dim sql As String = "SELECT F.cdMatricula, F.SqContrato,  CT.CD_CATEGORIA_TRABALHADOR codCateg"
        sql += "  FROM FUNCIONARIO F"
        sql += " INNER JOIN VinculoEmpregaticio VE ON VE.cdvinculoempregaticio = F.cdvinculoempregaticio"
        sql += "  LEFT JOIN " & bancoGpg & ".dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VE.cdCategoriaTrabalhador_eSocial"
        sql += " WHERE CT.CD_CATEGORIA_TRABALHADOR in (201, 202, 305, 721, 722, 723, 731, 734, 738, 761, 771, 401, 410, 901, 902, 308) "
        sql += "   AND F.cdMatricula = " & cdMatricula & " AND F.sqContrato = " & sqContrato
        clsContainer.LoadFromSQL(sql, glbDatabaseEmpresaODBC)
        Return Not clsContainer.EOF
    End Function

    ''' <summary>
    ''' True only when the licence check is non-zero and the queue component reports a correct
    ''' configuration; any exception, including one raised while creating the component, yields
    ''' False.
    ''' </summary>
    Public Function GPPreparadoParaGerarEventos() As Boolean
        Try
            If funHabilitaeSocial("Eventos") = 0 Then
                Return False
            End If

            If Not eSocialFila.ConfiguradaCorretamente() Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Appends the last SQL text and the current error to locFile and flags the report as
    ''' cancelled; zzzInsere_Diagnostico calls it when an insert fails.
    ''' </summary>
    Private Sub subTrataErro()

        FilePrintLine6(locFile, glbSQL)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Replaces the type-2 diagnostic catalogue: returns at once when a row named 'CNH de
    ''' Motoristas1' exists; otherwise it deletes type-2 user content, user rows and catalogue rows,
    ''' then reinserts the tree with IDs continuing from the highest remaining ID.
    ''' </summary>
    Public Sub AjustaTabelaDiagnostico()
        If supExisteSQL("SELECT 1 FROM ESOCIAL_DIAGNOSTICO WHERE NM_CAMPO = 'CNH de Motoristas1'", 0, glbDataBaseODBC) Then
            Exit Sub
        End If

        ' Deletes run children first so no user row is left pointing at a removed diagnostic;
        ' their results are not checked.
        supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario_Conteudo WHERE ID_DIAGNOSTICO_USUARIO in (select ID from eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2))", 0, glbDataBaseODBC)
        supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2)", 0, glbDataBaseODBC)
        supExecutaSQL("DELETE FROM eSocial_Diagnostico WHERE Tp_diagnostico = 2", 0, glbDataBaseODBC)

        ' Reset before the read; if the read fails the method returns before inserting anything.
        locID = 0

        ' The maximum is taken after the deletes, so new IDs follow the highest surviving ID; e.g.
        ' a maximum of 120 makes the first insert 121.
        If Not supCreateRecordset("SELECT COALESCE(max(id), 0) as Id FROM ESOCIAL_DIAGNOSTICO  ", 0, glbDatabase, glbDataBaseODBC, dbReadOnly, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        If Not snpWork.EOF Then
            locID = CInt(snpWork.Fields("ID").Value)
        End If

        snpWork.Close()

        ' Arguments are type, functionality, group, subgroup, field, order and name, then the
        ' optional validation flag and rule. Zeros in the trailing levels mark headers: group 0 is
        ' a functionality, subgroup 0 a group, field 0 a subgroup. Any failed insert stops the
        ' rest, leaving a partial tree.
        If Not zzzInsere_Diagnostico(2, 1, 0, 0, 0, 0, "Registro de Pessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 0, 0, 1, "Pessoal") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 0, 2, "Informações Pessoais", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 338, 3, "Nome", 0, "NomePessoa") Then Exit Sub
        ' Rows given no rule argument get the default 'ValidaCampo'.
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 317, 4, "Apelido") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 8, 5, "Data de Nascimento", 0, "DataNascimentoPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 16, 6, "Cidade e País de Nascimento", 0, "ValidaNacionalidadePessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 22, 7, "Nome do Pai", 0, "NomeGeral") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 23, 8, "Nome da Mãe", 0, "NomeGeral") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 14, 9, "Estado Civil", 0, "EstadoCivil") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 339, 10, "Tipo de Deficiência", 0, "TipoDeficienciaPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 41, 11, "Telefone", 0, "TelefonesPessoa") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 1, 2, 0, 0, 1, "Documento") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 1, 0, 2, "CPF") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 1, 13, 3, "CPF", 0, "ValidarCPF") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 0, 4, "CTPS") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 9, 5, "Número", 0, "CTPSPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 10, 6, "Série", 0, "CTPSPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 11, 7, "UF", 0, "CTPSPessoa") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 1, 2, 3, 0, 1, "PIS/PASEP") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 3, 12, 2, "Número", 0, "NumeroPIS") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 3, 37, 3, "Data de Cadastro") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 0, 1, "Identidade") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 18, 2, "Número", 0, "ValidarRG") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 26, 3, "Orgão Emissor", 0, "ValidarRG") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 27, 4, "UF") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 28, 5, "Data de Expedição") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 1, 2, 5, 0, 1, "Registro Nacional de Estrangiero (RNE)") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 5, 69, 2, "Orgão Emissor", 0, "ValidarRNE") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 5, 1052, 3, "Tempo de Resid. do Estrangeiro", 0, "ValidarRNETempoResidEstrangeiro") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 1, 2, 6, 0, 1, "Ordem de Classe (OC)") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 6, 340, 2, "Orgão Emissor", 0, "ValidarOC") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 0, 1, "Carteira Nacional de Habilitação (CNH)") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 341, 2, "UF da CNH", 0, "ValidarCNH") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 46, 3, "Data de Validade da CNH", 0, "ValidarCNH") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 334, 4, "Categoria da CNH", 0, "ValidarCNH") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 45, 5, "CNH de Motoristas", 0, "ValidarCNH") Then Exit Sub

        'EMPREGADO -> ENDEREÇO
        If Not zzzInsere_Diagnostico(2, 1, 3, 0, 0, 1, "Endereço") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 0, 2, "Endereço") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 4, 3, "Tipo de Logradouro", 0, "ValidarEndereco") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 112, 4, "Endereço", 0, "ValidarEndereco") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 116, 5, "CEP", 0, "ValidarEndereco") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 113, 6, "Cidade", 0, "ValidarEndereco") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 115, 7, "UF", 0, "ValidarEndereco") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 1, 4, 0, 0, 1, "Formação") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 4, 1, 0, 2, "Grau de Instrução") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 4, 1, 15, 3, "Grau de Instrução", 0, "ValidaFormacao") Then Exit Sub

        'FIM EMPREGADO


        If Not zzzInsere_Diagnostico(2, 2, 0, 0, 0, 0, "Registro de Contrato") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 2, 1, 0, 0, 1, "Contrato") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 2, 1, 1, 0, 4, "Contrato") Then Exit Sub

        ' Several rows share one field code (68 here, 64 below) and differ only in order and name,
        ' so a field code can appear more than once in the catalogue.
        If Not zzzInsere_Diagnostico(2, 2, 1, 1, 68, 7, "Indicativo de Provimento", 0, "PosseCargo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 1, 68, 8, "Tipo de Provimento", 0, "PosseCargo") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 2, 1, 2, 0, 2, "Escala") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 2, 77, 3, "Escala de Trabalho", 0, "EscalaDeHorario") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 2, 1, 3, 0, 4, "Cargo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 3, 68, 5, "Data de Posse do Cargo", 0, "PosseCargo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 3, 68, 6, "Data de Nomeação", 0, "PosseCargo") Then Exit Sub


        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 0, 9, "Vínculo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 59, 10, "Data de opção do FGTS", 0, "ValidarVinculo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 64, 11, "Tipo de Regime de Contrato", 0, "ValidarVinculo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 64, 12, "Tipo de Previdência", 0, "ValidarVinculo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 342, 13, "Categoria do Trabalhador", 0, "ValidarVinculo") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 3, 0, 0, 0, 0, "Registro de Dependentes") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 3, 1, 0, 0, 1, "Dependentes", 0, "") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 0, 2, "Pessoal", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 111, 3, "Relação de Dependência", 0, "TipoDependente") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 338, 4, "Nome do Dependente", 0, "NomeDependente") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 8, 5, "Nascimento Dependente", 0, "DataNascimentoDependente") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 3, 1, 2, 0, 6, "Documento", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 2, 13, 7, "CPF Dependente", 0, "CPFDependente") Then Exit Sub


        If Not zzzInsere_Diagnostico(2, 4, 0, 0, 0, 0, "Movimento") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 4, 1, 0, 0, 1, "Movimento de Múltiplo Vínculo", 0, "") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 4, 1, 1, 0, 2, "Dados", 0, "") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 4, 1, 1, 342, 3, "Categoria do Trabalhador", 0, "ValidarVinculoMV") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 4, 2, 0, 0, 4, "Cessão Pessoal-Tomador", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 2, 1, 0, 5, "Dados", 0, "") Then Exit Sub
        ' The three cession rows share field code 999 and rule ValidarCedencia and are told apart
        ' only by order and name.
        If Not zzzInsere_Diagnostico(2, 4, 2, 1, 999, 6, "Matrícula eSocial Recebido", 0, "ValidarCedencia") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 2, 1, 999, 7, "Categoria eSocial Recebido", 0, "ValidarCedencia") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 2, 1, 999, 8, "Data Admissão eSocial Recebido", 0, "ValidarCedencia") Then Exit Sub

        ' This row is type 1 and so falls outside the type-2 deletes at the start of the method.
        If Not zzzInsere_Diagnostico(1, 5, 0, 0, 0, 5, "Cargo/Função", 0, "CargoFuncao") Then Exit Sub

    End Sub

    ''' <summary>
    ''' Inserts one catalogue row with the next locID; the counter is advanced before the insert, so
    ''' a failed insert still consumes an ID. Text values are wrapped in single quotes as given, and
    ''' a failure is logged through subTrataErro and reported as False.
    ''' </summary>
    Private Function zzzInsere_Diagnostico(parTipoDiagnostico As Short, parFuncionalidade As Short, parGrupo As Short, parSubgrupo As Short, parCampo As Short, parOrdem As Short,
                                           parNomeCampo As String, Optional parValida As Short = 0, Optional parRegra As String = "ValidaCampo") As Boolean

        locID = locID + 1
        zzzInsere_Diagnostico = True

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

        If Not supCreateRecordset(glbSQL, 0, Nothing,
            glbDataBaseODBC, , glbPlataforma) Then
            Call subTrataErro()
            zzzInsere_Diagnostico = False

        End If

    End Function

    ''' <summary>
    ''' False when every character equals the first; e.g. '11111111111' leaves an empty string after
    ''' removing every '1', while '12345678909' leaves text and gives True.
    ''' </summary>
    Public Function ValidaCPFIgual(ByVal nrCPF As String) As Boolean
        Dim locParte1 As String
        Dim locParte2 As String
        Dim locCaracteres As String = nrCPF

        locParte1 = nrCPF
        locParte2 = String6(1, locCaracteres)

        locParte1 = Replace(locParte1, locParte2, "")

        If Trim(locParte1) = "" Then
            ValidaCPFIgual = False
        Else
            ValidaCPFIgual = True
        End If

    End Function

    ''' <summary>
    ''' Dispara o processo de inicialização da janela de conexão ao banco de dados e autenticação do cliente.
    ''' </summary>
    ''' <returns>True indica que o processo foi iniciado. False indica que não foi possível iniciar o processo, e por isso não seguiu.</returns>
    Public Function AbrirExtrator(Optional abrirModal As Boolean = False, Optional abrirTelaConfiguracao As Boolean = False) As Boolean
        Dim processoId As Integer
        ' Modal mode runs the command through supExecutaShell, otherwise Shell starts it without
        ' waiting; both results are read as a process ID and any positive value counts as started.
        If abrirModal Then
            processoId = supExecutaShell(ObterCaminhoExecutavelExtratorComParametros(abrirTelaConfiguracao), vbNormalFocus)
        Else
            processoId = Shell(ObterCaminhoExecutavelExtratorComParametros(abrirTelaConfiguracao), vbNormalFocus)
        End If
        Return processoId > 0
    End Function

    Public Function ObterCaminhoExecutavelExtrator() As String

        ' Builds the application folder plus 'Extrator eSocial.exe', adding a backslash only when
        ' the folder path does not already end with one.
        Dim caminhoExecutavel = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") + "Extrator eSocial.exe"

        Return caminhoExecutavel

    End Function

    ''' <summary>
    ''' Composes the extractor command line: the quoted executable followed by quoted arguments in
    ''' fixed order (database, INI path, DLL parameters, connection string, password marker, GUI
    ''' flag), each skipped when blank, so later arguments move forward when earlier ones are
    ''' absent. With no saved queue data and the GUI requested the result is "&lt;exe&gt;"
    ''' "&lt;ini&gt;" "ABRIRCONFIGURACAO" plus a trailing space.
    ''' </summary>
    Private Function ObterCaminhoExecutavelExtratorComParametros(Optional abrirTelaConfiguracao As Boolean = False) As String
        Dim baseDados = ""
        Dim caminhoArquivoINI = glbCaminhoArquivoINI
        Dim parametrosDLLsocial = ""
        Dim connectionStringDLLEsocial = ""
        Dim senhaCriptografada = ""
        Dim abrirGui = If(abrirTelaConfiguracao, "ABRIRCONFIGURACAO", "")

        Dim caminhoExecutavel = ObterCaminhoExecutavelExtrator()
        Dim parametrosComando = ""

        Dim conexaoFilaBll = New clseSocialConexaoFilaBLL()
        Dim parametrosConexao As New ParametrosDLLeSocial()

        If conexaoFilaBll.PossuiDadosSalvos() Then
            parametrosConexao = conexaoFilaBll.ObterDadosConexao()
            ' Set together with the connection string, so the marker is emitted only when saved
            ' queue connection data exists.
            senhaCriptografada = "SENHACRIPTOGRAFADA"
            connectionStringDLLEsocial = eSocialFila.MontarConnectionString(parametrosConexao.ServidorBancoFila, parametrosConexao.NomeBancoFila, parametrosConexao.UsuarioBancoFila, parametrosConexao.SenhaBancoFila)
        End If

        ' baseDados and parametrosDLLsocial stay empty in this method, so their positions are
        ' never emitted.
        If Not String.IsNullOrWhiteSpace(baseDados) Then
            parametrosComando += $"""{baseDados}"""
            parametrosComando += " "
        End If

        If Not String.IsNullOrWhiteSpace(caminhoArquivoINI) Then
            parametrosComando += $"""{caminhoArquivoINI}"""
            parametrosComando += " "
        End If

        If Not String.IsNullOrWhiteSpace(parametrosDLLsocial) Then
            parametrosComando += $"""{parametrosDLLsocial}"""
            parametrosComando += " "
        End If

        If Not String.IsNullOrWhiteSpace(connectionStringDLLEsocial) Then
            parametrosComando += $"""{connectionStringDLLEsocial}"""
            parametrosComando += " "
        End If

        If Not String.IsNullOrWhiteSpace(senhaCriptografada) Then
            parametrosComando += $"""{senhaCriptografada}"""
            parametrosComando += " "
        End If

        If Not String.IsNullOrWhiteSpace(abrirGui) Then
            parametrosComando += $"""{abrirGui}"""
            parametrosComando += " "
        End If

        ' The executable path is quoted so folders containing spaces stay one argument.
        caminhoExecutavel = $"""{caminhoExecutavel}"""

        Return caminhoExecutavel + " " + parametrosComando

    End Function

    ''' <summary>
    ''' Dispara o processo de atualização do Extrator.
    ''' </summary>
    ''' <returns>True indica que o processo foi iniciado. False indica que não foi possível iniciar o processo, e por isso não seguiu.</returns>
    Public Function AbrirAtualizadorExtrator() As Boolean
        ' Starts the updater minimized without waiting; a positive process ID counts as started.
        Dim processoId As Integer
        processoId = Shell(ObterCaminhoExecutavelAtualizadorExtratorComParametros(), vbMinimizedFocus)
        Return processoId > 0
    End Function

    Public Function ObterCaminhoExecutavelAtualizadorExtrator() As String

        Dim caminhoExecutavel = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") + "ExtratorAtualizador.exe"

        Return caminhoExecutavel

    End Function

    ''' <summary>
    ''' Same scheme as the extractor command, carrying only the queue connection string and the
    ''' password marker, both present only when saved queue data exists; otherwise the command is
    ''' the quoted updater path followed by a space.
    ''' </summary>
    Private Function ObterCaminhoExecutavelAtualizadorExtratorComParametros() As String
        Dim senhaCriptografada = ""

        Dim caminhoExecutavel = ObterCaminhoExecutavelAtualizadorExtrator()
        Dim parametrosComando = ""

        Dim conexaoFilaBll = New clseSocialConexaoFilaBLL()
        Dim parametrosConexao As New ParametrosDLLeSocial()
        Dim connectionStringDLLEsocial = ""

        If conexaoFilaBll.PossuiDadosSalvos() Then
            parametrosConexao = conexaoFilaBll.ObterDadosConexao()
            senhaCriptografada = "SENHACRIPTOGRAFADA"
            connectionStringDLLEsocial = eSocialFila.MontarConnectionString(parametrosConexao.ServidorBancoFila, parametrosConexao.NomeBancoFila, parametrosConexao.UsuarioBancoFila, parametrosConexao.SenhaBancoFila)
        End If

        If Not String.IsNullOrWhiteSpace(connectionStringDLLEsocial) Then
            parametrosComando += $"""{connectionStringDLLEsocial}"""
            parametrosComando += " "
        End If

        If Not String.IsNullOrWhiteSpace(senhaCriptografada) Then
            parametrosComando += $"""{senhaCriptografada}"""
            parametrosComando += " "
        End If

        caminhoExecutavel = $"""{caminhoExecutavel}"""

        Return caminhoExecutavel + " " + parametrosComando

    End Function

    ''' <summary>
    ''' Verifica se a versão do Extrator é compatível com a versão do Comunicador.
    ''' </summary>
    Public Function eSocial_EhCompativelVersoesExtratorEComunicador() As Boolean
        Return eSocialFila.EhCompativelVersoesExtratorEComunicador()
    End Function
End Module
