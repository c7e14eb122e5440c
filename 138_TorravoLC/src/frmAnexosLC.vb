' Partial designer class of a form built on SUControls.SUForm. It wraps the designer's
' InitializeComponent call so that ObjectIsInitializing is True only while the controls are being
' built. It imports Win32 shell, common-control and kernel functions for file icons and type
' names, the temporary folder, folder browsing and opening items in the shell. It also holds fixed
' user messages about digital-signature document rules, and the form state for attachments,
' requests, processes, measurements and a controller.
Imports SULibrary
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAnexosLC
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components can also be Nothing if the designer created none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets these menus be wired to handlers through Handles clauses.
    ''' </summary>
    Friend WithEvents trgDocumentos_M00 As SUControls.SUMenu
    Friend WithEvents trgDocumentos_M01 As SUControls.SUMenu
    Friend WithEvents trgDocumentos_M02 As SUControls.SUMenu
    Friend WithEvents trgConsulta_M00 As SUControls.SUMenu
    Friend WithEvents trgConsulta_M01 As SUControls.SUMenu
    Friend WithEvents trgConsulta_M02 As SUControls.SUMenu

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region " Declarações ShellAPI "
    ''' <summary>
    ''' 260 is the classic Windows path limit, a usual size for the string buffers that the ANSI
    ''' calls below fill in.
    ''' </summary>
    Private Const MAX_PATH As Short = 260
    Private Const ILD_TRANSPARENT As Short = 1
    Private Const SHGFI_DISPLAYNAME As Short = &H200
    Private Const SHGFI_EXETYPE As Short = &H2000
    Private Const SHGFI_SYSICONINDEX As Short = &H4000
    Private Const SHGFI_LARGEICON As Short = &H0
    Private Const SHGFI_SHELLICONSIZE As Short = &H4
    Private Const SHGFI_TYPENAME As Short = &H400
    Private Const SHGFI_USEFILEATTRIBUTES As Short = &H10
    ''' <summary>
    ''' The flags are distinct bits, so adding them gives the same result as Or: &amp;H4 +
    ''' &amp;H4000 + &amp;H200 + &amp;H400 + &amp;H2000 = &amp;H6604. SHGFI_USEFILEATTRIBUTES is not
    ''' part of this set.
    ''' </summary>
    Private Const BASIC_SHGFI_FLAGS As Integer = SHGFI_SHELLICONSIZE + SHGFI_SYSICONINDEX + _
                                                 SHGFI_DISPLAYNAME + SHGFI_TYPENAME + SHGFI_EXETYPE

    ''' <summary>
    ''' The A alias marshals strings as ANSI; the shell fills the SHFILEINFO passed ByRef, and
    ''' cbFileInfo should be that structure's size.
    ''' </summary>
    Private Declare Function SHGetFileInfo Lib "shell32" Alias "SHGetFileInfoA" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef pSHInfo As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As Integer
    Private Declare Function ImageList_Draw Lib "comctl32.dll" (ByVal himl As Integer, ByVal I As Integer, ByVal hDCDest As Integer, ByVal x As Integer, ByVal Y As Integer, ByVal Flags As Integer) As Integer
    ''' <summary>
    ''' Writes the temporary folder path into lpBuffer, which must already hold nBufferLength
    ''' characters, and returns the path length.
    ''' </summary>
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
#End Region

#Region " Declarações - BrowseInfo "
    Private Const MGSDocumentoDigitalExclusao As String = "Exclusão não permitida. " & vbNewLine & _
        "Documentos com a 'Situação' que estiverem 'Aguardando Assinatura ou Finalizado' não poderão ser excluídos." & vbNewLine & _
        "Cancele o documento para realizar a exclusão."
    Private Const MSGDocumentoDigitalIBGEInvalido As String = "Não é possível enviar o documento para assinatura digital. " & vbNewLine & _
        "O município da entidade não está relacionado ao código Do IBGE." & vbNewLine & _
        "Acesse a função Município Do Módulo Cadastro e informe o código Do IBGE da sua entidade."
    Private Const MSGDocumentoDigitalStatusInvalido As String = "O documento selecionado está com a situação 'Finalizado/Aguardando Assinatura'" & vbNewLine & _
        "Documentos com esta situação já foram enviados para o ambiente de assinatura digital e/ou já foram assinados." & vbNewLine & _
        "Se realizar o envio do documento na situação de 'Finalizado/Aguardando Assinatura' o documento será excluído do ambiente digital de assinatura e será reenviado para nova coleta de assinatura, e ficará com a situação 'Aguardando Assinatura'. " & vbNewLine & _
        "Deseja reenviar o documento para assinatura ?"
    ''' <summary>
    ''' Limits the folder dialog to file-system directories.
    ''' </summary>
    Private Const BIF_RETURNONLYFSDIRS As Short = 1

    ''' <summary>
    ''' Returns a pointer to an item ID list, or 0 when the user cancels.
    ''' </summary>
    Private Declare Function SHBrowseForFolder Lib "shell32" (ByRef lpbi As BrowseInfo) As Integer
    ''' <summary>
    ''' Converts an item ID list into a path written into a preallocated lpBuffer.
    ''' </summary>
    Private Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidList As Integer, ByVal lpBuffer As String) As Integer
    Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Integer
    Private Declare Function ShellExecuteForExplore Lib "shell32.dll" Alias "ShellExecuteA" _
        (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, _
         ByRef lpParameters As Integer, ByRef lpDirectory As Integer, ByVal nShowCmd As Integer) As Integer
    Private glfOrigemChamada As enuOrigemChamada
    Private glfEntidade As clsContainer
    ''' <summary>
    ''' Public, so code outside the form can read or replace the attachment container.
    ''' </summary>
    Public glfAnexos As clsContainer
    Private glfAnexosOLD As clsContainer
    Private locMaiorSequencia As Integer
    Private snpLeitura As DAORecordset
    Private locDiretorioTEMP As String
    Private glfDtAnoRequisicao As Short
    Private glfNrRequisicao As Integer
    Private glfDtAnoProcesso As Short
    Private glfNrProcesso As Integer
    Private glfIDMedicao As Integer
    Private glfAnexoComissao As clsAnexoComissao
    Private glfAnexoContAditivo As clsAnexoContAditivo
    Private glfSalvouAnexosComissao As Boolean
    Private glfGestaoDocumentoDigital As Boolean
    Private Controller As clsAnexosLCController
    Private glfMetodoGravacao As enuMetodoGravacao
#End Region

#Region "Propriedades"
    Private _KeyRoteiro As String
#End Region

End Class
