' Lets the user pick a drive and folder. On OK, it stores the chosen folder in glbPathDatabase and
' glfCaminhoDiretorio, then hides the form. Callers set glfCaminhoDiretorio, and optionally
' glfValidaCaminhoIni, before showing the form. Form_Load and InicializarDiretorio move the folder
' list to that path, and InicializarDiretorio first builds any missing folders with
' CriarEstruturaDiretorio. The form is hidden rather than closed, so callers can read
' glfCaminhoDiretorio afterwards.
Imports SULibrary

Public Class frmPathDiretorio

  ''' <summary>
  ''' When True and glbVerificaNomeTabela is not empty, OK accepts only a folder holding a non-empty
  ''' file with that name.
  ''' </summary>
  Public glfValidaCaminhoIni As Boolean
  ''' <summary>
  ''' Holds the starting path on the way in and the chosen path on the way out; only OK writes to
  ''' it.
  ''' </summary>
  Public glfCaminhoDiretorio As String = ""

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

  Private Sub cmdCancela_Click() Handles cmdCancela.Click
    '-------------------------------------------------------------
    Try
      '-------------------------------------------------------------
      Me.Hide()
      ' Cancel leaves glfCaminhoDiretorio unchanged, so the caller keeps its previous path.
      Me.lblNmBanco.Caption = ""

      '-------------------------------------------------------------
    Catch objException As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try
  End Sub

  Private Sub cmdOK_Click() Handles cmdOK.Click
    '-------------------------------------------------------------
    If glbVerificaNomeTabela <> "" And glfValidaCaminhoIni Then
      ' A backslash is added only when missing, so "C:\" with "X.INI" gives "C:\X.INI" and
      ' "C:\Dados" gives "C:\Dados\X.INI".
      Dim vlArquivo As String = Me.dirDiretorio.Path & If(Strings.Right(Me.dirDiretorio.Path, 1) = "\", "", "\") & Trim(glbVerificaNomeTabela)
      ' A zero-length file counts as missing, and the form stays open for another choice.
      If Not System.IO.File.Exists(vlArquivo) OrElse FileLen(vlArquivo) = 0 Then
        'M0038 - O arquivo %1 não foi encontrado nessa localização! 
        supSMsgBox("M0038 - O arquivo CPODBC.INI não foi encontrado nessa localização!", vbInformation)
        Exit Sub
      End If
      glbPathDatabase = Me.dirDiretorio.Path

    End If

    glbPathDatabase = Me.dirDiretorio.Path
    Me.glfCaminhoDiretorio = Me.dirDiretorio.Path



    Me.Hide()
  End Sub

  Private Sub dirDiretorio_Change() Handles dirDiretorio.Change

    ' Shows the last confirmed path, not the folder currently being browsed.
    Me.lblNmBanco.Caption = Me.glfCaminhoDiretorio

  End Sub

  Private Sub dirDiretorio_Click() Handles dirDiretorio.Click


    Me.lblNmBanco.Caption = Me.glfCaminhoDiretorio

  End Sub

  Private Sub dirDiretorio_KeyPress(ByRef KeyAscii As Short) Handles dirDiretorio.KeyPress
    '---------------------------------------------------------------
    Select Case KeyAscii
      '-------------------------------------------------------------
      Case 13
        ' Enter opens the highlighted entry of the list.
        Me.dirDiretorio.Path = Me.dirDiretorio.List(Me.dirDiretorio.ListIndex)

    End Select
  End Sub

  Private Sub dirDiretorio_Leave() Handles dirDiretorio.Leave
    ' On leaving the list, the label shows the browsed folder.
    Me.lblNmBanco.Caption = Me.dirDiretorio.Path
  End Sub

  Private Sub drvUnidade_Change() Handles drvUnidade.Change
    '---------------------------------------------------------------
    Err.Number = 0

    ' Changing drive moves the folder list to that drive.
    Me.dirDiretorio.Path = Me.drvUnidade.Drive

    If Err.Number <> 0 Then
      '-------------------------------------------------------------
      supSMsgBox("Unidade de Disco não encontrada", vbInformation)
    End If
  End Sub

  Private Sub Form_Load() Handles MyBase.Load

    '-----------------------------------------------------------
    glbContextIDFuncao = 3970
    subPoeHelpContexIdObjetos(Me)
    '-----------------------------------------------------------
    Call supAtribuiPermissaoBotoes(Me)
    Call supCentralizaForm(Me)
    Call supTornaLabelTransparente(Me)

    ' Starts the list at the path the caller supplied.
    Me.dirDiretorio.Path = glfCaminhoDiretorio
    Me.lblNmBanco.Caption = glfCaminhoDiretorio

  End Sub

  Public Sub InicializarDiretorio()

    ' An empty path leaves the list where it is.
    If glfCaminhoDiretorio <> "" Then
      ' An empty Dir6 result is taken as a missing path, so the whole folder chain is created
      ' first.
      If VBLibrary.VB6Methods.Dir6(glfCaminhoDiretorio, FileAttribute.Normal) = "" Then
        CriarEstruturaDiretorio(glfCaminhoDiretorio)
      End If

      Me.dirDiretorio.Path = glfCaminhoDiretorio
      Me.lblNmBanco.Caption = Me.dirDiretorio.Path
    End If
  End Sub

  Public Function CriarEstruturaDiretorio(ByVal parCaminhoCompleto As String) As Boolean
    '-----------------------------------------------------------
    Dim vlDeslocamento As Integer
    '-----------------------------------------------------------
    Try

      ' The trailing backslash makes sure the loop also reaches the last folder name.
      If Strings.Right(parCaminhoCompleto, 1) <> "\" Then
        '-----------------------------------------------------------
        parCaminhoCompleto = parCaminhoCompleto & "\"
        '-----------------------------------------------------------
      End If
      vlDeslocamento = InStr(1, parCaminhoCompleto, "\")

      ' Each backslash marks one prefix. For example, "C:\A\B" becomes "C:\A\B\" and is tested as
      ' "C:\", "C:\A\" and "C:\A\B\". Missing prefixes are created in that order, so each parent
      ' exists before its child.
      Do While vlDeslocamento > 0
        '-----------------------------------------------------------
        If VBLibrary.VB6Methods.Dir6(Strings.Left(parCaminhoCompleto, vlDeslocamento), FileAttribute.Directory) = "" Then
          MkDir(Strings.Left(parCaminhoCompleto, vlDeslocamento))
        End If
        '-----------------------------------------------------------
        vlDeslocamento = InStr(vlDeslocamento + 1, parCaminhoCompleto, "\")
      Loop
      '-----------------------------------------------------------
      CriarEstruturaDiretorio = True
      '-----------------------------------------------------------
    Catch objException As Exception
      '-----------------------------------------------------------
      supSMsgBox("Não foi possível criar uma nova pasta no diretório '" & parCaminhoCompleto & "'.", vbInformation)
      '-----------------------------------------------------------
    End Try
  End Function

End Class
