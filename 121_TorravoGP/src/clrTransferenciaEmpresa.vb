' Declares the private state of a partial controller class that inherits SULibrary.SUControlador:
' numeric codes and counters, two-dimensional Object tables, DAO database and workspace handles,
' arrays of typQualquer, and a lazily built container. The only logic here is the
' glfContainerCamposFK property, which creates its container on first read. Option Strict Off
' permits late-bound use of the Object-typed fields such as glfListarOcorrencia and
' glfControleImp. Every field is Private or declared with Dim, which at class level also means
' Private, so only members of this partial class can reach them.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports GP.Comum.BibliotecaFuncoes
Imports LayoutsESocial

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador
    Private glfCdMatriculaInicial As Double
    Private glfCdLocal As Short
    Private glfCdFilial As Short
    Private glfCdEmpresa As Short
    Private glfCdLocalOrigemCorr As Short
    Private glfCdFilialOrigemCorr As Short
    Private glfCdLocalDestinoCorr As Short
    Private glfCdFilialDestinoCorr As Short
    Private glfCdLocalOrigem As Short
    Private glfCdFilialOrigem As Short
    Private glfCdLocalDestino As Short
    Private glfCdFilialDestino As Short
    Private glfIdTeveOcorrencia As Short
    Private glfAbandona As Short
    ''' <summary>
    ''' Counters typed Short hold at most 32767; by default VB checks integer overflow, so exceeding
    ''' that raises an OverflowException rather than wrapping.
    ''' </summary>
    Private glfTotalTransferidos As Short
    Private glfTotal2 As Short
    Private glfTotal3 As Short
    Private glfTotal4 As Short
    Private glfTotalRejeitados As Short
    ''' <summary>
    ''' Two-dimensional Object arrays start as Nothing and need a ReDim before any element is used;
    ''' with Option Strict Off their elements are read late-bound.
    ''' </summary>
    Private glfOcorrencia(,) As Object
    Private glfTransferidos(,) As Object
    Private glfListarOcorrencia As Object
    Private glfErroDuranteProcessoMatricula As Short
    Private glfAdvertencia(,) As Object
    Private glfListarAdvertencia As Object
    Private glfResumo(,) As Object
    Private glfMatriculaNova As Integer
    Private glfNrNiveisMascara As Short
    Private glfErroDuranteProcessoExclusao As Short
    Private glfCdPessoaOrigem As Double
    Private glfCdPessoaDestino As Double
    Private glfCdPessoaDestino1 As Double
    Private glfCdPessoaDestino2 As Double
    Private glfSqContratoDestino As Short
    Private glfInModuloCalculoDigito As Short

    Private glfControleImp As Object
    Private glfDigito As Short

    'Variáveis do Sangue
    Private glfGeraEndereco As Object
    Private glfCdPais As Short
    Private glfCdUF As Short
    Private glfCdCidade As Double
    Private glfCdLogradouro As Short
    Private glfCdBairro As Short
    Private glfCdSindicato As Short
    Private glfCdVinculoEmpregaticio As Short
    Private glfCdCargo As Double
    Private glfNrNivelCargo As Short
    Private glfCdEstruturaSalarial As Short
    Private glfCdGrupoFaixaSalarial As Short
    Private glfCdFaixaSal As Short
    Private glfCdFaixaLimite As Short
    Private glfCdEscalaTrabalho As Short
    Private glfCdEscalaRepouso As Short
    Private glfCdTipoFerias As Short
    Private glfCdVerba As Double

    Private glfCdverba1 As Integer
    Private glfCdVerba2 As Integer

    Private glfCdEmpresaTransp As Integer
    Private glfCdLinhaTransp As Integer
    Private glfDtRefPeriodo As Object

    Private glfCdPeriodoTransp As Integer
    Private glfCdFuncao As Double
    Private glfCdHorario As Short
    Private glfCdFundo As Short
    Private glfX As Short
    Private glfCdMatriculaDestino As Integer
    Private glfAbriuRelatorio As Short
    'Variáveis para controlar o vale-geral
    Private glfInstalaValeGeral As Short
    Private glfInstalaValeGeralDestino As Short

    Private glfCdDigito As Short
    Private glfProcesso As Double
    Private glfCancela As Short

    Private glfMsg0 As MSG

    ''' <summary>
    ''' DAO handles start as Nothing, so any member using them must open or assign them first.
    ''' </summary>
    Private glfDatabaseEmpresaDestino As VBLibrary.DAODatabase
    'BANCO ODBC NECESSÁRIO PARA SQL DMO
    Private glfDataBaseEmpresaDestinoODBC As VBLibrary.DAODatabase

    Private glfDataBaseEmpresaAux As VBLibrary.DAODatabase

    'BANCO ODBC NECESSÁRIO PARA SQL DMO
    Private glfDataBaseEmpresaODBCAux As VBLibrary.DAODatabase

    Private glfWorkSpaceEmpresa As VBLibrary.DAOWorkspace

    Private glfChaveClonePessoa As String

    'VARIÁVEIS CLONE

    Dim glfNrFichaRegistroFilial As Integer
    ''' <summary>
    ''' Dim at class level gives the same private, per-instance field as Private.
    ''' </summary>
    Dim glfNrFichaRegistroEmpresa As Integer
    Dim glfInFichaRegistro As String
    Private glfMudouCargo As Short
    Dim glfInNovaPessoa As Short
    Dim glfInDVResto As Short

    ''' <summary>
    ''' Declared without bounds, this array stays Nothing until a ReDim sizes it; its Length cannot
    ''' be read before then.
    ''' </summary>
    Dim glfCdPessoaDependente() As Double
    Private glfNrProcedimento As Short ' conteudo onde '0' Inicio, '1' Caixa de texto 'Next, '2' Caixa de texto 'Next sair
    Private glfUsaCargosSalariosDestino As String ' conteudo onde 'S' Sim, 'N' Não,
    Private glfNrRegistros As Double
    Private glfCarga As Short
    'OAB
    Private glfAlterouCargoFaixa As Short

    'Qualquer Matricula
    Dim glfMatricula() As typQualquer
    'Qualquer Filial
    Dim glfFilial() As typQualquer
    'Qualquer Lotação
    Dim glfLotacao() As typQualquer
    'Qualquer Correspondencia
    Dim glfLogradCorr() As typQualquer
    ''' <summary>
    ''' Each typQualquer array is unsized until ReDim; code indexing it must size it first.
    ''' </summary>
    Dim glfBairroCorr() As typQualquer
    Dim glfEscalaCorr() As typQualquer
    Dim glfSindicatoCorr() As typQualquer
    Dim glfTipoFeriasCorr() As typQualquer
    Dim glfVinculoEmprCorr() As typQualquer
    Dim glfVerbaCorr() As typQualquer
    Dim glfFaixaCorr() As typQualquer
    Dim glfTempoCorr() As typQualquer
    Dim glfPeriodoCorr() As typQualquer
    Dim glfLinhaCorr() As typQualquer
    Dim glfHorarioCorr() As typQualquer
    Dim glfFundoCorr() As typQualquer
    Dim glfFaltaCorr() As typQualquer
    Dim glfFilialCorr() As typQualquer
    Dim glfLocalCorr() As typQualquer

    Private glfHistorico As clsHistorico

    ''' <summary>
    ''' Backing field for glfContainerCamposFK, which stays Nothing until the property is first
    ''' read; code should go through the property rather than this field.
    ''' </summary>
    Private glfContainerCamposFK_lazy As SULibrary.clsContainer

    ''' <summary>
    ''' Get always returns a non-Nothing container, creating one on first access and reusing it
    ''' afterwards; Set may replace it, and after setting Nothing the next Get builds a fresh, empty
    ''' clsContainer.
    ''' </summary>
    Private Property glfContainerCamposFK As SULibrary.clsContainer
        Get
            If glfContainerCamposFK_lazy Is Nothing Then
                glfContainerCamposFK_lazy = New SULibrary.clsContainer()
            End If
            Return glfContainerCamposFK_lazy
        End Get
        Set(value As SULibrary.clsContainer)
            ' Assigning here bypasses creation, so a container passed in is the one later reads
            ' return.
            glfContainerCamposFK_lazy = value
        End Set
    End Property

End Class
