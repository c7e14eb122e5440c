' A photo picker dialog: the caller can set Imagem before showing it, then reads Retorno after it
' closes. Drive, folder and file lists feed one another: a drive change sets the folder, and a
' folder change or a file-type option refills the file list with a matching pattern. Clicking a
' file previews it and enables Grava. Grava returns the full path of the selected file, while
' Exclui returns the word "Exclui" and clears the preview, so the caller can tell a removal from a
' choice.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports System.IO
Imports GP.Dominio

Public Class frmVeFoto

    ''' <summary>
    ''' Width and height of ImgFoto, captured in Form_Load after Stretch is switched on;
    ''' Checa1_Click restores them so each toggle starts from the same frame.
    ''' </summary>
    Private LocImg1Largura As Short
    Private LocImg1Altura As Short
    ''' <summary>
    ''' Set only through Imagem and read once in Form_Load, so it must be assigned before the form
    ''' loads.
    ''' </summary>
    Private picSeleciona As VB6Image
    ''' <summary>
    ''' Stays empty unless Grava or Exclui sets it, so an empty Retorno means the dialog closed
    ''' without a choice.
    ''' </summary>
    Private picTag As String = ""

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

    Public WriteOnly Property Imagem As VB6Image
        Set(Value As VB6Image)
            ' A value without a Picture is ignored, and Form_Load then falls back to a blank
            ' image.
            If Not Value.Picture Is Nothing Then
                picSeleciona = Value
            End If
        End Set
    End Property

    Public ReadOnly Property Retorno As String
        Get
            Return picTag
        End Get
    End Property

    ''' <summary>
    ''' After Stretch changes, Width and Height are put back to the stored load values so the
    ''' preview area keeps its size.
    ''' </summary>
    Private Sub Checa1_Click() Handles Checa1.Click
        Try
            If Checa1.Value Then
                Me.ImgFoto.Stretch = True
            Else
                Me.ImgFoto.Stretch = False
            End If

            Me.ImgFoto.Width = LocImg1Largura
            Me.ImgFoto.Height = LocImg1Altura

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Option1_Click()

    End Sub

    ''' <summary>
    ''' Reapplies the file pattern for the JPG option through Dir1_change.
    ''' </summary>
    Private Sub opt4_Click() Handles opt4.Click
        Try
            Call Dir1_change()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reapplies the file pattern; with this option set, Dir1_change falls through to the GIF
    ''' pattern.
    ''' </summary>
    Private Sub opt5_Click() Handles opt5.Click
        Try
            Call Dir1_change()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try
            picTag = "Exclui"

            Me.ImgFoto.Picture = LoadPicture6()
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The loop keeps the last selected entry, so with Dir1.Path "C:\Gpvb\Fotos" and file "a.bmp"
    ''' the result is "C:\Gpvb\Fotos\a.bmp"; with no selection picTag keeps its earlier value.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            Dim nCont As Short

            For nCont = 0 To Me.File1.ListCount - 1
                If Me.File1.Selected(nCont) Then
                    picTag = Me.Dir1.Path & "\" & Me.File1.List(nCont)
                End If
            Next nCont

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the preview and disables Grava but leaves the form open and picTag unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Me.ImgFoto.Picture = LoadPicture6()
            Me.sbbButtonBar.ButtonEnabled("Grava") = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Function ExisteDiretorio(ByVal parPath As String) As Boolean
        Return Directory.Exists(parPath)
    End Function

    ''' <summary>
    ''' A missing folder leaves the file list untouched; the final Else covers opt5 and the case
    ''' where no option is set, and the JPG pattern lists two masks separated by a semicolon.
    ''' </summary>
    Private Sub Dir1_change() Handles Dir1.Change
        Try
            If Not ExisteDiretorio(Dir1.Path) Then
                Exit Sub
            End If

            'Atualiza ListBox
            Me.File1.Path = Me.Dir1.Path

            'Seleciona Tipos de Arquivos
            If Me.opt1.Value Then
                Me.File1.Pattern = "*.BMP"
            ElseIf opt2.Value Then
                Me.File1.Pattern = "*.WMF"
            ElseIf opt3.Value Then
                Me.File1.Pattern = "*.ICO"
            ElseIf opt4.Value Then
                Me.File1.Pattern = "*.JPG;*.JPEG"
            Else
                Me.File1.Pattern = "*.GIF"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only the first three options are handled here, so with opt4 or opt5 set the current pattern
    ''' is left as it is.
    ''' </summary>
    Private Sub Dir1_click() Handles Dir1.Click
        Try
            If Not ExisteDiretorio(Dir1.Path) Then
                Exit Sub
            End If

            'Atualiza ListBox
            Me.File1.Path = Me.Dir1.Path

            'Seleciona Tipos de Arquivos
            If Me.opt1.Value Then
                Me.File1.Pattern = "*.BMP"
            ElseIf opt2.Value Then
                Me.File1.Pattern = "*.WMF"
            ElseIf opt3.Value Then
                Me.File1.Pattern = "*.ICO"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub File1_Click() Handles File1.Click
        On Error GoTo ErrHandler
        Dim nCont As Short

        ' Clearing first means the preview stays blank when no entry is selected; when several are
        ' selected, the last one wins.
        Me.ImgFoto.Picture = LoadPicture6()
        For nCont = 0 To Me.File1.ListCount - 1
            If Me.File1.Selected(nCont) Then
                Me.ImgFoto.Picture = LoadPicture6(Me.Dir1.Path & "\" & Me.File1.List(nCont))
            End If
        Next nCont
        Me.sbbButtonBar.ButtonEnabled("Grava") = True

        Exit Sub

ErrHandler:
        ' A result of 1 retries the failing line with Resume, and 2 clears the form and restores
        ' the mouse pointer; any other value ends the handler silently.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        '_______________________________________________________________________________
        '
        ' Inicializações e Definições
        '_______________________________________________________________________________

        'Ajusta Propriedades do Form
        Call ajustaPropriedadesPadrao(Me)

        'Centraliza Form
        Me.Left = (Screen6.Width - Me.Width) / 2
        ' Centring example: a screen 800 wide and a form 600 wide give Left = 100.
        Me.Top = (Screen6.Height - Me.Height) / 2

        'Carrega Imagem
        If Not picSeleciona Is Nothing Then
            Me.ImgFoto.Picture = picSeleciona.Picture
        Else
            Me.ImgFoto.Picture = LoadPicture6()
        End If

        'Seleciona Arquivos Bmp
        Me.File1.Pattern = "*.BMP"
        'Imagem Stretch
        Me.ImgFoto.Stretch = True
        'Armazena Dimensões Originais Imagem
        LocImg1Largura = Me.ImgFoto.Width
        LocImg1Altura = Me.ImgFoto.Height

        ' Define Path
        On Error Resume Next
        Err.Number = 0
        ' The first two characters of App6.Path are the drive letter and colon, so "D:\App" gives
        ' "D:\Gpvb\Fotos"; if that folder can't be set, the form shows with an empty file list.
        Me.Dir1.Path = Strings.Left(App6.Path, 2) & "\Gpvb\Fotos"
        If Err.Number <> 0 Then
            Exit Sub
        End If

        'Atualiza ListBox
        Call Dir1_change()

    End Sub

    Private Sub menSair_Click()
        Try
            Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Opt1_Click() Handles opt1.Click
        Try
            Call Dir1_change()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Opt2_Click() Handles opt2.Click
        Try
            Call Dir1_change()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Opt3_Click() Handles opt3.Click
        Try
            Call Dir1_change()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Unidade1_Change() Handles Unidade1.Change
        Try
            ' On failure, the catch clears Dir1.Path; error 68 gets a fixed unavailable-device
            ' message with style 48, and any other error is translated and shown with style 16.
            Me.Dir1.Path = Me.Unidade1.Drive

        Catch ex As Exception
            Me.Dir1.Path = ""
            If Err.Number = 68 Then
                supSMsgBox("Dispositivo Indisponível!", 48)
            Else
                supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End If
        End Try

    End Sub

    Private Sub Unidade1_Enter() Handles Unidade1.Enter

    End Sub

End Class
