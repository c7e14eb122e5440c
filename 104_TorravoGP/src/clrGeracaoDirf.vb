' Holds the state and database-opening steps of a controller that generates and prints a yearly
' file per company. The routines check that another company's database exists on the server by
' querying master.dbo.sysdatabases, then open it over ODBC. AbreBancoOutrasEmpresas also checks
' the version and the EmpresaAgrupadaDirf rows for the base year, and blocks the run when the
' current company is grouped under another one. AbreEmpresaProcessa opens the database of the
' company to be processed and leaves that connection open in the shared glbDatabaseEmpresaODBC.
' Both expect glfCdEmpresaOutra to be set beforehand and report failure only through
' glfErroAcesso.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

#Region "Constantes"
    ''' <summary>
    ''' Numeric format pattern with at least one integer digit and always two decimals, so 1234.5
    ''' renders as 1234.50 and 0 as 0.00.
    ''' </summary>
    Private Const FORMATO_VALOR_GERACAO As String = "#####0.00"
    Private Const FORMATO_QTMESES_GERACAO As String = "##0."
    ''' <summary>The months of the glfVl arrays: 1 to 12 and the 13th salary.</summary>
    Private Const glcMeses As Short = 13
#End Region

#Region "Variáveis"

    Private glfAnoBase As Short
    Private glfPrimeiraVez As Short
    Private glfNumeroSequencial As Double
    Private glfNrBytesRegistro As Short
    ''' <summary>
    ''' Declared Short but assigned True, False or 0; under Option Strict Off, True is stored as -1
    ''' and False as 0, so callers should test it for non-zero rather than compare it with 1.
    ''' </summary>
    Private glfErroAcesso As Short '/* armazena erro de acesso*/
    Private glfCdEmpresaOutra As Short
    Private glfCdEmpresa As Short
    Private glfCGCEmpresa As Double
    Private glfCGCFilial As Double
    Private glfCGCarquivo As Double
    Private glfCdCampoValor() As Short
    Private glfVlCampoValor() As Double
    Private glfNroDisco As Short
    Private glfNrRegs As Double
    Private glfDiscoTrocado As Short
    Private glfCampoIRRF() As Short
    Private glfValorIRRF As Double
    Private glfGerouHeader As Short
    Private glfGerouDetalhe As Short
    Private glfGerouTrailer As Short
    Private glfTipoImpressao As Short '/* 0 - Etiqueta; 1 - Relatório*/
    Private glfNrOcorrenciaEtiqueta As Short
    Private glfNrLinhaEtiqueta As Short
    Private glfLinha(,) As String
    Private glfNrLinha As Short
    Private glfX As Short
    Private glfInicioCampo As Short
    Private glfNrVias As Short
    Private glfNrColunaEtiqueta As Short
    Private glfHorarioDiario As String
    Private glfHorarioSemanal As String
    Private glfDescansoSemanal As String
    Private glfTextoHorarioSemanal As String
    Private glfParametrosInvalidos As Short '/* controle de erro da consistência do parâmetro*/
    Private glfNrColunaEntreEtiqueta As Short
    Private glfNrLinhaEntreEtiqueta As Short
    Private glfTabelaWorkFuncionario As String
    Private glfCancela As Boolean
    Private glfCdPessoaAnt As Double
    Private glfValor As Double
    Private glfValorIR As Double
    Private glfValorMolestia As Double
    Private glfValor65Anos As Double
    Private glfValorRIO As Double
    Private glfValorRIIRP As Double
    Private glfValorRIL96 As Double
    Private glfValorRIVC As Double
    Private glfValorRIBMR As Double
    Private glfValorRICAP As Double
    Private glfDtFim As Object '/* para jogar o fim do ano*/
    Private glfDtInicio As Object '/* para jogar o inicio do ano*/
    Private glfNomeTabela As String
    Private glfNomeTabelaDirf As String
    Private glfSQLCadastro As String

    Private glfContador1 As Double
    Private glfContador2 As Double
    Private glfArrayDeducoes() As Double
    Private glfNmDiretorio As String
    Private glfTxtNomeArq As String
    Private glfDrive As String

    Private glfAviso As String
    Private glfNaoTransita13Folha As Object
    Private glfTemMaisMatricula As Short
    'Campos de redução de 1158
    Private glfTem1158 As Short
    Private glfMes As Short
    Private glfVl1158 As Decimal
    Private glfCPF As Double
    Private glfCdDIRF As Short
    Private glfNrEmpresa As Short
    Private glfVlRendimento() As Double '/*0 a 6*/
    Private glfVlDeducao() As Double '/*0 a 6*/
    Private glfVlIR() As Double '/*0 a 6*/

    'Variavel de controle para verificar se existe acerto
    'em rendimentos, deducoes, ir, por mes.
    Private glfTemAcertoRend() As Short '/*0 a 6*/
    Private glfTemAcertoDeducao() As Short '/*0 a 6*/
    Private glfTemAcertoIR() As Short '/*0 a 6*/
    'Variaveis de controle para verificar se existe pelo menos um acerto no ano
    Private glfTemAlgumAcertoRend As Short
    Private glfTemAlgumAcertoDeducao As Short
    Private glfTemAlgumAcertoIR As Short
    'variaveis que indicam se existe acerto no 13º
    Private glfTemAlgumAcertoRend13 As Short
    Private glfTemAlgumAcertoDeducao13 As Short
    Private glfTemAlgumAcertoIR13 As Short

    Private glfTemAlgumAcertoPensao As Short
    Private glfMatriculaAnt As Double
    Private glfSqContrato As Short
    Private glfMantemFormAberto As Boolean
    Private glfCodigoDIRFEE As Short
    Private glfCodigoDIRFFunc As Short
    Private glfVlPrevOficial() As Double
    Private glfVlPrevFAPI() As Double
    Private glfVlPensao() As Double
    Private glfVlDependentes() As Double
    Private glfArrayEmpresaAgrupada() As Short
    Private glfNrCGCAux As Double
    'Rotina 2300, usada para empresas agrupadas com filiais diferentes.
    Private glfCGC As Double

    'Define se a rotina sera executada para o Plano de Saude Odontologico
    Private glfPlanoSaude As Boolean
    Private glfVlMolestiaGrave() As Double
    Private glfVlParcelaIsentos65Anos() As Double
    Private glfVlRIAP() As Double
    Private glfVlRIIRP() As Double
    Private glfVlRIO() As Double
    Private glfVlRIVC() As Double
    Private glfVlRIBMR() As Double
    Private glfVlRICAP() As Double
    Private glfVlCJAC() As Double
    Private glfVlCJAA() As Double
    Private glfVlESRT() As Double
    Private glfVlESPO() As Double
    Private glfVlESPP() As Double
    Private glfVlESDP() As Double
    Private glfVlESPA() As Double
    Private glfVlESIR() As Double
    Private glfVlRIL96() As Double
    Private glfVlESDJ() As Double
    Private glfVlRIDAC() As Double
    Private glfVlRIP96() As Double
    Private glfVlRIPTS() As Double
    Private glfMontouIdentificadorIDRECEE As Short
    Private glfTemIdentificadorRTRT As Boolean
    Private glfCdDIRFGeradoArquivo As Short
    Private glfUltimoCPFGerado As Double
    'Array para quando for DIRF 102 e agradupar para mais de 268 CPFs.
    Private glfArrayCPF() As Double
    Private glfAbriuConsultaTerceiros As Boolean
    Private glfValorLimiteIR As Decimal
    Private glfGerarTodosFuncionariosPagamentoSalario As Boolean
    Private glfTemOperadoras As Boolean 'define se a empresa utiliza o identificador RTPO
    Private glfCdEmpresaOperadora As Short
    Private glfCdOperadora As Double
    Private glfTemIdentificadorRTINFPC As Boolean
    Private glfTemIdentificadorRTINFPA As Boolean
    Private heParaimprimirTopico7 As Boolean
    Private glfSelecaoBPFDEC As clsContainer
    Private glfSelecaoRRA As clsContainer
    Private glfDirf As clsContainer
    Private glfImpressaoRRA As clsContainer
    Private glfTabPosicaoCampo() As glbPosicaoCampo
    Private glfTabSelecao() As glbAlteracaoProgramada
    Private glfDataBaseEmpresa As DAODatabase
    Private glfDataBaseEmpresaODBC As DAODatabase
    Private glfWorkSpaceEmpresa As DAOWorkspace
    Private snpFormatacaoHeader As DAORecordset
    Private snpFormatacaoDetalhe As DAORecordset
    Private snpAcerto As DAORecordset
    Private snpWk As DAORecordset
    Private snpDed As DAORecordset
    Private snpDirf As DAORecordset
    Private snpEmpresa As DAORecordset
    Private snpSelecao As DAORecordset
    Private snpEmpresasAgrupadas As DAORecordset
    Private snpInstalacaoDirf As DAORecordset
    Private snpOperadora As DAORecordset

    Public glfDataBaseEmpresaAux As DAODatabase
    Public glfDataBaseEmpresaAuxODBC As DAODatabase

    Const RRA_RTRT As Short = 1
    Const RRA_RTPO As Short = 3
    Const RRA_RTPA As Short = 4
    Const RRA_RTIRF As Short = 5
    Const RRA_RIMOG As Short = 6
    Const RRA_DAJUD As Short = 2
    Const RRA_QTMESES As Short = 7

    ''' <summary>
    ''' Backing field for glfMolestiaGrave; it stays Nothing until the property is first read.
    ''' </summary>
    Private glfMolestiaGrave_lazy As clsMolestiaGrave

#End Region

#Region "Propriedades dos Componentes"

    ''' <summary>
    ''' Its Text is placed unquoted into the EmpresaAgrupadaDirf query as the base year, so it must
    ''' hold a plain number for that SQL to be valid.
    ''' </summary>
    Public WithEvents mskdtAnoBase As SUControls.ISUMask

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Creates the instance on the first Get and returns the same one afterwards; assigning Nothing
    ''' makes the next Get build a fresh instance.
    ''' </summary>
    Private Property glfMolestiaGrave() As clsMolestiaGrave
        Get
            If glfMolestiaGrave_lazy Is Nothing Then
                glfMolestiaGrave_lazy = New clsMolestiaGrave()
            End If
            Return glfMolestiaGrave_lazy
        End Get
        Set(ByVal value As clsMolestiaGrave)
            glfMolestiaGrave_lazy = value
        End Set
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Reached with glfCdEmpresa as the current company and glfCdEmpresaOutra as the company whose
    ''' database is opened. When a recordset cannot be created, it returns early and leaves
    ''' glfErroAcesso False, so callers cannot tell that case apart from success by the flag alone.
    ''' </summary>
    Private Sub AbreBancoOutrasEmpresas()
        '+---------------------------------------------------------------------------------------------+
        '¦ Assinatura.: Private Sub AbreBancoOutrasEmpresas()                                           ¦
        '+---------------------------------------------------------------------------------------------+
        '¦ Objetivo...: Abrir banco de dados de empresas diferentes da empresa da folha                ¦
        '¦              Verifica se a empresa está ou não agrupada na empresa atual do mes foilha      ¦
        '+--------------------------------------------------------------------------+------------------¦
        '¦ Entrada....:                                                             ¦                  ¦
        '+--------------------------------------------------------------------------+------------------¦
        '¦ Historico..: 16/09/99                                                    ¦                  ¦
        '+--------------------------------------------------------------------------+------------------¦

        Dim sSql As String
        Dim rs As DAORecordset
        Dim rs2 As DAORecordset

        glfErroAcesso = False '/* controle de erro do acesso ao registro*/
        Err.Number = 0
        ' From here on any runtime error is skipped silently, so failures in ChDir, the ODBC open
        ' or the property assignments do not stop the routine; only the explicit checks below set
        ' glfErroAcesso.
        On Error Resume Next
        ' Adds a backslash only when glbPathDatabase lacks one, then appends the current company
        ' code with the zero-padded pattern 0000, so a path ending in Dados with company 12
        ' becomes Dados\0012.
        ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glfCdEmpresa, "0000", 0, 0))

        '/* Abre o banco da outra empresa
        glbItemSelect = TraduzBancoDadosINI(glfCdEmpresaOutra, "")
        ' Both sides are upper-cased, so the match ignores case; single quotes in the translated
        ' name are doubled so that a name such as O'X stays inside the SQL literal.
        sSql = $"SELECT *
            FROM master.dbo.sysdatabases
            WHERE upper(name) = '{Replace(UCase(CStr(glbItemSelect)), "'", "''")}'"

        ' Runs on the main connection, because the other company's database is not open yet at
        ' this point.
        If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, DOADORECORDSET, glbPlataforma, rs) Then
            Exit Sub
        End If

        ' EOF means the server has no database with that name; this branch closes
        ' glfDataBaseEmpresa and leaves glfErroAcesso False.
        If rs.EOF Then
            'Não existe fisicamente o banco
            glfDataBaseEmpresa.Close()
        Else
            If Not rs Is Nothing Then
                rs.Close()
            End If

            ' An ODBC-type workspace is created before the connection is opened; the open below
            ' stores its result in glfDataBaseEmpresaODBC.
            glfWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
            Call supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", glfDataBaseEmpresaODBC)
            '/* Ajusta TimeOut do banco de dados de utilização de cursores
            glfDataBaseEmpresaODBC.QueryTimeout = 0

            ' Any value other than the expected literal stops the run with a warning and sets
            ' glfErroAcesso, before the grouping table is read.
            If RetornaVersao() <> 5220100 Then
                Call supSMsgBox("Versão da Empresa " & VB6Methods.Format6(glfCdEmpresa, "000", 0, 0) & " é diferente da empresa Agrupadora!", MsgBoxStyle.Exclamation)
                glfErroAcesso = True
            Else
                sSql = $"SELECT *
            FROM EmpresaAgrupadaDirf
            WHERE dtAnoBase = {Me.mskdtAnoBase.Text}"

                ' This query goes to the newly opened company connection, with glbPlataforma
                ' choosing between the DAO and ODBC handles.
                If Not supCreateRecordset(sSql, 0, glfDataBaseEmpresa, glfDataBaseEmpresaODBC, DOADORECORDSET, glbPlataforma, rs2) Then
                    Exit Sub
                End If

                While Not rs2.EOF
                    ' Blocks only when a row lists the current company as grouped and that row is
                    ' not marked as the grouping one. For example, cdempresaAgrupada 5,
                    ' glfCdEmpresa 5 and InEmpresaAgrupadora False show the message, set the flag
                    ' and exit after closing rs2.
                    If rs2("cdempresaAgrupada").Value = glfCdEmpresa And (Not rs2("InEmpresaAgrupadora").Value) Then
                        Call supSMsgBox("Processo bloqueado porque a empresa está agrupada na " & LTrim(CStr(glfCdEmpresaOutra)) & ". O processo é controlado e efetuado na Empresa Agrupadora.", MsgBoxStyle.Critical)
                        glfErroAcesso = True
                        If Not rs2 Is Nothing Then
                            rs2.Close()
                        End If
                        Exit Sub

                    End If
                    rs2.MoveNext()
                End While
                If Not rs2 Is Nothing Then
                    rs2.Close()
                End If

                ' After a scan with no blocking row both handles are released; the ODBC one is
                ' closed only when glbPlataforma is 2.
                glfDataBaseEmpresa.Close()
                If glbPlataforma = 2 Then
                    glfDataBaseEmpresaODBC.Close()
                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' Unlike AbreBancoOutrasEmpresas, it makes no version or grouping check and keeps the
    ''' connection open for later processing, in the shared glbDatabaseEmpresaODBC rather than in a
    ''' field of this class.
    ''' </summary>
    Private Sub AbreEmpresaProcessa()
        '+---------------------------------------------------------------------------------------------+
        '¦ Assinatura.: Private Sub AbreEmpresaPrcessa()                                                ¦
        '+---------------------------------------------------------------------------------------------+
        '¦ Objetivo...: Abrir banco de dado da empresa que será processado                             ¦
        '+--------------------------------------------------------------------------+------------------¦
        '¦ Entrada....:                                                             ¦                  ¦
        '+--------------------------------------------------------------------------+------------------¦
        '¦ Historico..: 17/09/99                                                    ¦                  ¦
        '+--------------------------------------------------------------------------+------------------¦
        Dim rs As DAORecordset 'Recordset
        Dim sSql As String

        Err.Number = 0
        ' 0 is the same False value used by AbreBancoOutrasEmpresas; it is reset so a failure from
        ' an earlier call does not carry over.
        glfErroAcesso = 0 ' false - controle de erro do acesso ao registro
        ' Errors are ignored from here on, so a failed ODBC open leaves glfErroAcesso at 0 and is
        ' visible only when the connection is used later.
        On Error Resume Next

        '/* Pegar o nome do banco da empresa que está sendo processada
        glbItemSelect = TraduzBancoDadosINI(glfCdEmpresaOutra, "")

        sSql = $"SELECT *
            FROM master.dbo.sysdatabases
            WHERE upper(name) = '{Replace(UCase(CStr(glbItemSelect)), "'", "''")}'"

        ' A failed lookup returns at once with glfErroAcesso still 0.
        If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, DOADORECORDSET, glbPlataforma, rs) Then
            Exit Sub
        End If


        '/* Caso o banco não exista, sair do sistema
        If rs.EOF Then
            ' The shared handle is closed only when it exists, since the routine can run before
            ' any company database has been opened.
            If Not glbDataBaseEmpresa Is Nothing Then
                glbDataBaseEmpresa.Close()
            End If
            ' Unlike the other routine, a missing database here sets the flag, so the caller can
            ' stop before using glbDatabaseEmpresaODBC.
            glfErroAcesso = True
        Else
            If Not rs Is Nothing Then
                rs.Close()
            End If

            glfWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
            ' The name comes from TraduzBancoDadosINI for glfCdEmpresaOutra, so this opens the
            ' company named there, not glfCdEmpresa.
            Call supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", glbDatabaseEmpresaODBC)
            '/* Ajusta TimeOut do banco de dados de utilização de cursores
            glbDatabaseEmpresaODBC.QueryTimeout = 0

        End If

    End Sub

#End Region

End Class
