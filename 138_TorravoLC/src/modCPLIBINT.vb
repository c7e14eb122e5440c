' Holds module-wide state for an integration layer: database handles, each paired with an ODBC
' handle, configuration flags, and private working fields describing the current movement (unit,
' accounts, organ, unit, department, resource source, application, expense group, system
' sequence). BuscaSequenciaSistemaCronograma uses those private fields as query filters, so
' callers must fill them before calling it. It then loads the matching schedule sequence numbers,
' one per month, into locArraySSCronograma. The shared recordset snpTabela and the global glbSQL
' are overwritten on each call.
Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUArquivoIni
Imports SULibrary.modSUSQL
Imports SULibrary.modSUCstIniciais
Imports SULibrary.modSUGeral
Imports SULibrary.modSUCriptografia
Imports SULibrary.clsContainer

Partial Public Module modCPLIBINT
    Public glbDataBaseIN As DAODatabase            'banco de dados do Integrador
    Public glbDatabaseINODBC As DAODatabase        'Banco de dados do integrador odbc
    Public glbDatabasePA As DAODatabase            'banco de dados do financeiro
    Public glbDatabasePAODBC As DAODatabase        'banco de dados do financeiro odbc
    Public glbDataBaseEmpresa As DAODatabase    'banco de dados da folha 
    Public glbDataBaseEmpresaODBC As DAODatabase 'banco de dados da folha ODBC
    Public Const VERSAO_AUDESP As String = "5050400"
    Public glbNomeDataBaseCP As String = ""
    Public glbNomeDataBaseMvto As String = ""
    Public glbComandoSQLEmpenho As String = ""
    Public glbNomeBancoCPC As String = ""
    Public glbNomeBancoCPE As String = ""
    Public glbNomeBancoCPI As String = ""
    Public glbidAPagar As Short
    Public glbidLiquidacao As Short
    Public glbTipoInstituicao As Short
    Public glbSomenteUmaUG As Short
    Public glbConsultasCP As enuConsultasCP

    'Armazena da plataforma do fachada
    Private locNmSistemaSalvo As String = ""
    'analistas
    Private snpMovimento As DAORecordset
    Private snpMovimentoIntegracaoCP As DAORecordset
    Private snpMovimentoIntegracaoLC As DAORecordset
    'verifica despesa
    Private snpDespesa As DAORecordset
    'verifica empenho
    Private snpEmpenho As DAORecordset
    'parametros da integração
    Private snpParametrosIntegracao As DAORecordset
    Private snpLancamentoEvento As DAORecordset
    Private snpContaContabil As DAORecordset
    Private snpParametrosNumeracao As DAORecordset
    Private CAT_MUNICIPIO As Short        'categoria do municipio
    Private glbAbriuBanco As Short
    Public glbcdGrupoEvento As Short
    Public glbidClasseEvento As Short
    Public glbcdEvento As Short
    Public GlbSqlDespesa As String = ""
    Public GlbCotaPorDespesa As Short
    Public GlbCdCampo As Short
    Public ecvReservaCP As Integer
    Public inRegistroPreco As Short
    Public glbdtMovimento As Object 'cdUGcriacao
    Public glbcdUGCriacao As Object

    Public glbUFPrefeitura As String = ""
    Public glbBaseRPPS As Short
    Public glbEmpenhoComplementar As Short
    ''' <summary>
    ''' Shared loop index, overwritten by BuscaSequenciaSistemaCronograma each time it clears the
    ''' month array.
    ''' </summary>
    Dim LocInd As Short
    Dim locUsaCronograma As Integer
    Dim locBloqueiaCronograma As Short
    Dim loccdOrgaoCronograma As Integer
    Dim loccdUnidadeCronograma As Integer
    Dim loccdDepartamentoCronograma As Integer
    Dim locCdGrupoDespesa As Short
    Dim loccdFonteRecurso As Integer
    Dim loccdAplicacao As Integer
    Dim loccdAplicacaoDespesa As Integer
    Dim locvldisponivel As Decimal
    Dim locdtMovimento As Object
    Dim loccdug As Short
    Dim locidmovimento As Short
    Dim locNrnotaReserva As Integer
    Dim locnrComplHistorico As Integer
    Dim locnrsequenciaSistema As Integer
    Dim locnrSequencia As Integer
    Dim loccdCCdisponivel As Integer
    Dim loccdCCreserva As Integer
    Dim locvlMovimento As Decimal
    Dim locvlEstimadoAnoLC As Decimal
    Private snpTabela As DAORecordset
    Dim LocCdDespesaSecundaria As Integer
    ''' <summary>
    ''' Declared with upper bound 12, so it has slots 0 to 12; the lookup fills and clears only
    ''' slots 1 to 12.
    ''' </summary>
    Dim locArraySSCronograma(12) As Object 'armazena o array das sequencias da integracao do cronograma

    Private locVERSAOATUAL As String = ""

    Private locCaminho As String = ""
    Private locSalvaCaminho As String = ""

    ''' <summary>
    ''' Declared with upper bound 12, so it holds slots 0 to 12.
    ''' </summary>
    Public glbMesBloqueado(12) As Short
    Public glbUsaAudesp As Short
    Public glbUsaCronograma As Short
    Public glbBloqueiaCronograma As Boolean
    Public glbUsaVencimento As Short
    Public glbidUtilizaAplicacao As enuidAplicacao
    Public glbidUtilizaCronograma As enuidUtilizaCronograma
    Private glfMotorRegras As clsMotorRegras
    Private glfDicionario As clsContainer
    Private glfDicionarioRetorno As clsContainer
    ''' <summary>
    ''' Only this container is created when the module loads; the other clsContainer fields and
    ''' glfMotorRegras stay Nothing until something assigns them.
    ''' </summary>
    Private glfListaSaldoCronograma As New clsContainer

    Private glbMascaraAplicacao As String = ""
    Private glbMascaraFonteRecurso As String = ""

    Public Const ANO_VERSAO_PCASP As Short = 2013

    ''' <summary>
    ''' Roda a procedure para verificar se o movimento possui sequencia do sistema
    ''' </summary>
    ''' <returns>Retorna sequencia do movimento do cronograma</returns>
    Private Function BuscaSequenciaSistemaCronograma(ByVal pardtMovimento As Date) As Short
        ' Starts at 0 so that the failure path, which jumps to the label without setting a value,
        ' returns 0.
        BuscaSequenciaSistemaCronograma = 0
        ' Clears months 1 to 12 so a month with no matching row reads as 0 rather than a value
        ' left from an earlier call; slot 0 is not touched.
        For LocInd = 1 To 12
            locArraySSCronograma(LocInd) = 0
        Next
        ' Filter values come from the module's private loc* fields, not from the parameter, so
        ' they must be set for the current movement first. Values are concatenated as numbers,
        ' e.g. loccdug = 3 yields "cdUnidadeGestora = 3".
        glbSQL = "SELECT nrsequenciacronograma, dtmescronograma"
        glbSQL = glbSQL & " FROM MovimentoCronograma"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CStr(loccdug)
        glbSQL = glbSQL & " AND Cdcontacredito = " & loccdCCdisponivel
        glbSQL = glbSQL & " AND Cdcontadebito = " & loccdCCreserva
        glbSQL = glbSQL & " AND cdOrgao = " & loccdOrgaoCronograma
        glbSQL = glbSQL & " AND cdUnidade = " & loccdUnidadeCronograma
        glbSQL = glbSQL & " AND cdDepartamento = " & loccdDepartamentoCronograma
        glbSQL = glbSQL & " AND cdFonteRecurso = " & loccdFonteRecurso
        glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao
        glbSQL = glbSQL & " AND cdGrupoDespesa = " & locCdGrupoDespesa
        glbSQL = glbSQL & " AND cdTipoMovimentoCronograma = 411"
        glbSQL = glbSQL & " AND nrsequencia  = " & locnrsequenciaSistema
        ' Rows come back ordered by month; each row writes into the array slot numbered by its
        ' month.
        glbSQL = glbSQL & " ORDER by dtmescronograma"

        ' If the recordset cannot be opened, the function exits with the initial 0 and snpTabela
        ' is not read.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.DBQUERY, locPlataformaCP, snpTabela) Then GoTo BuscaSequenciaSistemaCronograma_Err
        Do While Not snpTabela.EOF
            ' The month value indexes the array directly, e.g. a row with dtMesCronograma 4 and
            ' nrsequenciacronograma 57 stores 57 in slot 4.
            locArraySSCronograma(snpTabela("dtMesCronograma").Value) = snpTabela("nrsequenciacronograma").Value
            snpTabela.MoveNext()
        Loop
        snpTabela.Close()
        ' Assigning True to a Short gives -1, so success returns -1 and failure returns 0; callers
        ' should test for non-zero rather than for 1.
        BuscaSequenciaSistemaCronograma = True
        Exit Function
BuscaSequenciaSistemaCronograma_Err:
    End Function

End Module
