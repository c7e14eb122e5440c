' Lets the user choose and name a text output file, and reads the competence month from a masked
' date field. The common-dialog picker repeats until the chosen name carries the expected
' extension. The file-name box handlers filter keystrokes, fill in a default name and split the
' typed path into directory and file name. The fields declared below carry the directory, file
' name and drive between these methods, and the leave handler enables the "Gera" button once a
' usable name is stored.
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrTORSATECGera
    Inherits SULibrary.SUControlador

    'cons AS TABELA SELECIONA
    Dim dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' These fields are shared by every method in this class: the dialog and the leave handler
    ''' write LocNmDiretorio and locNmArquivo, and the enter handler reads them back to build the
    ''' full path.
    ''' </summary>
    Dim locTabelaWork As String = "", locRegistro As String = "", LocNmDiretorio As String = "", locNmArquivo As String = "", LocTxtNomeArq As String = "", locSeparador As New VB6FixedString(1)
    Dim LocInTransfer As String = "", LocDtInicio As String = "", LocDtFim As String = "", locDrive As String = "", LocTemErro As Short, locDtCompetencia

    ''' <summary>
    ''' Returns -1 on every early exit and 0 only when a name with the right extension was picked
    ''' and, if required, exists.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Short

        Seleciona_Arquivo = -1
        ' Outside the desktop environment no dialog is shown, so the result stays -1.
        If Not (supAmbienteDesktop() = True) Then
            Exit Function
        End If

        Do

            ' With CancelError set, pressing Cancel raises an error, and Resume Next turns it into
            ' a nonzero Err that is tested below.
            On Error Resume Next

            'Seta parametros
            cmd.CancelError = True

            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0)

            'UPGRADE_WARNING: Couldn't resolve default property of object Action. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            cmd.Action = pAction

            'caso cancele 
            If Err.Number <> 0 Then
                Exit Function
            End If

            'Analisa o retorno do common control em relacao ao nome
            If cmd.FileName = "" Then
                Exit Function
            End If

            'Analisa a extensao do arquivo
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & "!", vbExclamation + vbOKOnly)
            Else
                Exit Do
            End If

        Loop Until 1 = 0

        'Controle adicional para averiguar existencia de arquivo

        'Analisa o flag de nao checar existencia de arquivo
        On Error GoTo 0

        ' Action codes above 1 also require the chosen file to already exist on disk.
        If pAction > 1 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Exit Function
            End If
        End If

        'controla o drive que é utilizado para manipulaçao de arquivos  
        locDrive = Left(CurDir6(""), 2)

        ' Retira o Path do arquivo
        LocNmDiretorio = CurDir()

        'retorna 0-00
        Seleciona_Arquivo = 0

    End Function

    Private Sub TesteTpCalculo()

    End Sub

    ''' <summary>
    ''' Removes CR, LF, backspace and tab characters from locRegistro, so "AB", a tab, "C" and CRLF
    ''' become "ABC".
    ''' </summary>
    Private Sub TiraEnter()

        Dim i As Short
        Dim locTexto As String = ""

        For i = 1 To Len6(locRegistro)
            If Not (Mid(locRegistro, i, 1) = vbCr Or Mid(locRegistro, i, 1) = vbLf Or Mid(locRegistro, i, 1) = vbBack Or Mid(locRegistro, i, 1) = vbTab) Then
                locTexto = locTexto & Mid(locRegistro, i, 1)
            End If
        Next

        locRegistro = locTexto

    End Sub

    Public Sub txtnmArquivo_Enter()

        Try
            ' When no name is set yet, the default is "Massa.txt"; the directory "C:\Dados" with
            ' "Massa" becomes "C:\Dados\Massa.txt".
            If LocTxtNomeArq = "" Then
                LocTxtNomeArq = "Massa.txt"
            End If

            If InStr(1, LocTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                LocTxtNomeArq = LocTxtNomeArq & ".txt"
            End If

            If LocNmDiretorio = "" Then
                LocNmDiretorio = CurDir6("")
            End If

            If Right(LocNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = LocNmDiretorio & Trim(LocTxtNomeArq)
            Else
                txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(LocTxtNomeArq)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short)

        Try
            Select Case KeyAscii
                ' Allows backspace, tab, the dot, digits, the colon, letters and the backslash;
                ' setting KeyAscii to 0 discards any other key.
                Case 8, 9, 46, 48 To 57, 58, 65 To 90, 92, 97 To 122
                Case Else
                    KeyAscii = 0
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtNMArquivo_Leave()

        Try
            If Not supValidaCampo(txtNMArquivo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNMArquivo) Then
                Exit Sub
            End If

            Dim i As Integer

            If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
                txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
            End If

            LocNmDiretorio = " "
            locNmArquivo = " "

            ' Scanning backward, InStr from position i only finds a backslash at or after i, so
            ' the first hit is the last backslash. "C:\Dados\Saida.txt" splits into "C:\Dados\"
            ' and "Saida.txt".
            For i = Len6(txtNMArquivo.Text) To 1 Step -1
                If InStr(i, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(i, txtNMArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next

            If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
                locNmArquivo = locNmArquivo & ".txt"
            End If

            ' A path ending in a backslash leaves an empty name, which becomes ".txt" (4
            ' characters) and is rejected here.
            If Len6(locNmArquivo) < 5 Then
                supSMsgBox("nome arquivo não informado.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            LocTxtNomeArq = locNmArquivo
            sbbButtonBar.Buttons("Gera").Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Function ValidaTela() As Short

        ValidaTela = 0

        ' When the ConsisteData result differs from LocTemErro, the month is stored as its first
        ' day, so "MM/YYYY" becomes "01/MM/YYYY", and -1 is returned.
        If LocTemErro <> ConsisteData("MskDtCompetencia") Then
            locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)
            ValidaTela = -1
        End If

    End Function

    ''' <summary>
    ''' Always returns True.
    ''' </summary>
    Private Function Imprime_Registro_41() As Boolean

        Imprime_Registro_41 = True

    End Function

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
