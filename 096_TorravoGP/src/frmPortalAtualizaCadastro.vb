' Declares the fields of a partial form class derived from frmBase that holds the working state
' for updating a person's registration: flags for unsaved changes, an active query and re-entrant
' validation, plus the last loaded person code, data index, matricula and CPF. Three clsContainer
' properties create their backing container on first read, so callers never test them for Nothing.
' Win32 constants and shell32/kernel32 declarations support finding an associated executable,
' starting processes and opening files through the shell. Two clsGridData fields are declared
' WithEvents so the form can handle their events.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports GP.Comum.Utils
Imports System.Runtime.InteropServices
Imports System.io
Imports Stimulsoft
Imports Stimulsoft.Report.Components

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPortalAtualizaCadastro

    Inherits frmBase
    'Estrutura para identificar se houve alteração nos dados da matrícula
    Private glfAtualizou As Boolean

    'Estrutura para marcar se uma consulta está ativa ou não
    Private glfConsultaAtiva As Boolean

    'Instância da BLL do Portal
    Private glfPortalSevidorInstancia As clsPortalServidorBLL

    Private snpPessoa As DAORecordset

    'Estrutura para controlar chamadas recursivas das rotinas de validação
    Private glfUser As String '#0012
    Private glfValidando As Boolean
    Private glfValidandoTag As String
    Private glfPrimeiraVez As Boolean '#0046

    'Estrutura para guardar o índice dos últimos dados in memory recarregados
    Private glfIndiceDados As Double
    'Estrutura para guardar o código da pessoa da última matrícula carregada
    Private glfCdPessoa As Double

    'Variáveis de pessoa
    Private glfcdMatricula As Integer
    Private glfnrCPF As Double

    'Estrutura com a data limite para considerar empregado demitido no cadastro #0034
    Private glfDataLimiteDemitidos As String

    '#0037 - inicio
    Dim WithEvents glfEMail As clsEmail

    ''' <summary>
    ''' Predefined registry root handle for the current user, written as the signed form of
    ''' 0x80000001.
    ''' </summary>
    Private Const HKEY_CURRENT_USER As Integer = -2147483647
    Private Const MAX_PATH As Short = 260
    Private Const ILD_TRANSPARENT As Short = 1
    Private Const SHGFI_DISPLAYNAME As Short = 512
    Private Const SHGFI_EXETYPE As Short = 8192
    Private Const SHGFI_SYSICONINDEX As Short = 16384
    Private Const SHGFI_LARGEICON As Short = 0
    Private Const SHGFI_SMALLICON As Short = 1
    Private Const SHGFI_SHELLICONSIZE As Short = 4
    Private Const SHGFI_TYPENAME As Short = 1024
    Private Const SHGFI_USEFILEATTRIBUTES As Short = 16
    ''' <summary>
    ''' Combination of the SHGFI flags above: 16384 (SYSICONINDEX) + 8192 (EXETYPE) + 1024
    ''' (TYPENAME) + 512 (DISPLAYNAME) + 4 (SHELLICONSIZE) = 26116.
    ''' </summary>
    Private Const BASIC_SHGFI_FLAGS As Integer = 26116
    Private Const cMAX_PATH As Short = 260
    ''' <summary>
    ''' ShellExecute and FindExecutable return a value of 32 or less on failure, and these constants
    ''' name those codes.
    ''' </summary>
    Private Const ERROR_NOASSOC As Short = 31
    Private Const ERROR_FILE_NOT_FOUND As Integer = 2
    Private Const ERROR_PATH_NOT_FOUND As Integer = 3
    Private Const ERROR_BAD_FORMAT As Integer = 11
    Private Const ERROR_OUT_OF_MEM As Short = 0
    Private Const SE_ERR_ACCESSDENIED As Short = 5
    Private Const SE_ERR_ASSOCINCOMPLETE As Short = 27
    Private Const SE_ERR_DDEBUSY As Short = 30
    Private Const SE_ERR_DDEFAIL As Short = 29
    Private Const SE_ERR_DDETIMEOUT As Short = 28
    Private Const SE_ERR_DLLNOTFOUND As Short = 32
    Private Const SE_ERR_FNF As Short = 2
    Private Const SE_ERR_NOASSOC As Short = 31
    Private Const SE_ERR_PNF As Short = 3
    Private Const SE_ERR_OOM As Short = 8
    Private Const SE_ERR_SHARE As Short = 26

    ''' <summary>
    ''' ANSI entry point; lpResult must be a string preallocated to at least MAX_PATH characters,
    ''' since the API writes the found executable path into that buffer.
    ''' </summary>
    Private Declare Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Integer

    ''' <summary>
    ''' Attribute and environment pointers are typed as Integer so a caller can pass 0 for null; the
    ''' call fills both structures, which come back ByRef.
    ''' </summary>
    Private Declare Function CreateProcessA Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByVal lpProcessAttributes As Integer, ByVal lpThreadAttributes As Integer, ByVal bInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByVal lpEnvironment As Integer, ByVal lpCurrentDirectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer

    ''' <summary>
    ''' Same ShellExecuteA export as the declaration below, but with parameters and directory passed
    ''' ByRef as Integer instead of as strings.
    ''' </summary>
    Private Declare Function ShellExecuteForExplore Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByRef lpParameters As Integer, ByRef lpDirectory As Integer, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Returns a value above 32 on success, otherwise one of the SE_ERR codes above.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    Private glfPessoaLista_lazy As clsContainer
    Private glfPessoaDadosPessoa_lazy As clsContainer
    Private glfPessoaDadosEdicao_lazy As clsContainer

    ''' <summary>
    ''' Reading never yields Nothing, because assigning Nothing through the setter makes the next
    ''' read create a fresh empty container.
    ''' </summary>
    Private Property glfPessoaLista As clsContainer
        Get
            If glfPessoaLista_lazy Is Nothing Then
                glfPessoaLista_lazy = New clsContainer
            End If
            Return glfPessoaLista_lazy
        End Get
        Set(value As clsContainer)
            glfPessoaLista_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation on first read as glfPessoaLista.
    ''' </summary>
    Private Property glfPessoaDadosPessoa As clsContainer
        Get
            If glfPessoaDadosPessoa_lazy Is Nothing Then
                glfPessoaDadosPessoa_lazy = New clsContainer
            End If
            Return glfPessoaDadosPessoa_lazy
        End Get
        Set(value As clsContainer)
            glfPessoaDadosPessoa_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation on first read as glfPessoaLista.
    ''' </summary>
    Private Property glfPessoaDadosEdicao As clsContainer
        Get
            If glfPessoaDadosEdicao_lazy Is Nothing Then
                glfPessoaDadosEdicao_lazy = New clsContainer
            End If
            Return glfPessoaDadosEdicao_lazy
        End Get
        Set(value As clsContainer)
            glfPessoaDadosEdicao_lazy = value
        End Set
    End Property

    'Classe que gerencia a Grid
    Private WithEvents glfGrid As clsGridData
    Private WithEvents glfGridAnexos As clsGridData 'FA.GR.01.009 - F1521

    Private components As System.ComponentModel.IContainer

    Public mskCampo As VB6ControlArray(Of SUMask)

    Public lblCaption As VB6ControlArray(Of SULabel)

    Public lblDescricao As VB6ControlArray(Of SULabel)

    Public LabelPessoa As VB6ControlArray(Of SULabel)

End Class
