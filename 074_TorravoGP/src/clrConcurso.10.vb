' Manages the file-path and law-text fields of the concurso form. The buttons beside the LDO, LOA,
' PPA and publication path boxes call Seleciona_Arquivo, which shows the CMD dialog and leaves the
' chosen path in CMD.FileName. Each handler then reads that path and writes it into its box. For
' the three law fields it also loads the file into the matching law text box through
' ImportaArquivo. Leave handlers run supValidaCampo on each box, and the publication path also
' gets checks on length, existence and .exe before HabilitaDesabilitaVisualizarArquivo runs. Tab
' changes are cancelled while ValidaTab rejects the current tab.
Imports SULibrary.modSULIB
Imports GP.DAO.ImportadorConcursoCollectionBaseDAO
Imports GP.Comum.ImportadorEditalConcurso
Imports GP.Dominio.ImportadorConcursoCollectionBaseDominio
Imports GP.DAO.ConcursoCollectionBaseDAO
Imports GP.Comum.acaoBanco
Imports System.Windows.Forms
Imports System.IO
Imports GP.Dominio.ConcursoCollectionBaseDominio
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrConcurso
    Inherits SULibrary.SUControlador

    ' ------------------------------------------------------------------------------
    ' LISTAS DE OBJETOS DOMINIO
    ' ------------------------------------------------------------------------------
    Private concursoCargos As List(Of ConcursoCargo) = New List(Of ConcursoCargo)
    Private concursoCargosClone As List(Of ConcursoCargo) = New List(Of ConcursoCargo)

    'Referência específica do Form

    '===============================================================================
    'Novas Declarações Geradas pelo VB.NET
    '===============================================================================

    Private LocNomeTabela2 As String = ""

    ''' <summary>
    ''' Shows the CMD file dialog and returns a Short: True (-1) when a file was accepted, False (0)
    ''' on cancel, on an empty name, or on a missing file when pAction is above 1. Outside the
    ''' desktop environment nothing is assigned, so it returns 0 and callers treat it as not
    ''' selected. The accepted path stays in CMD.FileName for the caller to read.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, _
                                       ByVal pDefaultExt As String, _
                                       ByVal pFilename As String, _
                                       ByVal pDialogTitle As String, _
                                       ByVal pFilterIndex As Short, _
                                       ByVal pFilter As String, _
                                       ByVal pAction As Short) As Short

        If supAmbienteDesktop() Then

            ' Set before the loop so every exit that does not explicitly fail reports success as
            ' -1; callers test it with Not, and Not -1 gives 0.
            Seleciona_Arquivo = True

            ' Reopens the dialog until the chosen name contains pDefaultExt. Callers in this class
            ' pass an empty extension, and InStr returns the start position 1 for an empty search
            ' string, so their first pick always ends the loop.
            While True
                ' With Resume Next, the error raised on cancel (because CancelError is True) is
                ' left in Err for the test below instead of being thrown.
                On Error Resume Next
                CMD.CancelError = True

                CMD.Flags = pFlags
                CMD.DefaultExt = pDefaultExt
                CMD.FileName = pFilename
                CMD.DialogTitle = pDialogTitle
                CMD.FilterIndex = pFilterIndex
                CMD.Filter = pFilter
                ' Starts in a subfolder of the database path named by the company code padded to
                ' four digits, e.g. code 7 gives glbPathDatabase & "\0007".
                CMD.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0)
                ' Assigning Action is what shows the dialog, so every property above must be set
                ' first; callers here pass 1.
                CMD.Action = pAction

                If Err.Number <> 0 Then
                    'Operação Cancelada
                    Seleciona_Arquivo = False
                    Exit Function
                End If

                If CMD.FileName = "" Then
                    Seleciona_Arquivo = False
                    Exit Function
                End If

                ' Text compare, so the extension matches in any case and anywhere in the full
                ' path.
                If InStr(1, CMD.FileName, pDefaultExt, vbTextCompare) <= 0 Then
                    supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & ".", vbExclamation)
                Else
                    Exit While
                End If
            End While

            'Verifica se arquivo existe.
            On Error Resume Next
            ' Existence is checked only for Action values above 1; with the value 1 used by this
            ' class's callers this block is skipped.
            If pAction > 1 Then
                If Dir6(CMD.FileName, FileAttribute.Normal) = "" Then
                    Seleciona_Arquivo = False
                    Exit Function
                End If
            End If

            Dim locLocal As String = ""
            Dim locString As String = ""

            locLocal = Left(CurDir6(""), 2) 'C:, D:, ...
            locString = CurDir6("")
        End If

    End Function

    ''' <summary>
    ''' As in the other Leave handlers that call supValidaCampo without testing it, the result of
    ''' supValidaCampo is ignored here.
    ''' </summary>
    Public Sub txtCaminhoArquivoEspecial_Leave()

        Try

            'Verificar se o campo é obrigatório
            supValidaCampo(txtCaminhoArquivoEspecial)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the LDO law file, stores its full path in txtCaminhoArquivoLDO and
    ''' reloads txtLeiLDO from that file. The LOA and PPA handlers below follow the same steps with
    ''' their own boxes.
    ''' </summary>
    Public Sub txtCaminhoArquivoLDO_ButtonClick()

        Dim strLocal As String = ""
        Dim locLocal As String = ""
        Dim locPosic As Short

        Dim locInicio As String = ""
        Dim locNome As String = ""
        Dim locFlags As Integer
        Dim locDefaultExt As String = ""
        Dim locFilename As String = ""
        Dim locDialogTitle As String = ""
        Dim locFilterIndex As Short
        Dim locFilter As String = ""
        Dim locIndice As Short

        Try

            'Abrindo a seleção de arquivos
            DoEvents6()

            locFlags = &H800
            locFilename = "*.*"
            locDialogTitle = "Caminho do Arquivo Lei LDO"
            locFilterIndex = 1
            locFilter = "Todos os Arquivos (*.*)"
            locIndice = 1
            locInicio = Left(CurDir6(""), 2) 'C:, D:, ...
            locNome = CurDir6("")

            'invocando a função
            If Not Seleciona_Arquivo(locFlags, locDefaultExt, locFilename, locDialogTitle, _
                                     CShort(locFilterIndex), locFilter, CShort(locIndice)) Then
                strLocal = ""

            Else
                'VERIFICA E LIMITA O TAMANHO DO NOME COMPLETO DO ARQUIVO
                If supAmbienteDesktop() AndAlso Len6(CMD.FileName) > 250 Then
                    supSMsgBox("Caminho do Arquivo inválido. O nome completo do arquivo incluindo as pastas, deve ter no máximo 250 caracteres.", vbExclamation)
                    txtCaminhoArquivoLDO.Clear()
                    supVoltaCampo(txtCaminhoArquivoLDO)
                    Exit Sub
                End If

                ' CMD.FileName is only read in the desktop environment, where the dialog was
                ' actually shown.
                If supAmbienteDesktop() Then
                    txtCaminhoArquivoLDO.Text = CMD.FileName
                End If

                locNome = " "
                locLocal = " "

                ' Scans backwards. InStr from position p finds a backslash only when one exists at
                ' or after p, so the first hit is at the last backslash. For "C:\Dados\lei.txt"
                ' (16 chars), the loop stops at p = 9.
                For locPosic = Len6(txtCaminhoArquivoLDO.Text) To 1 Step -1

                    If InStr(locPosic, txtCaminhoArquivoLDO.Text, "\", CompareMethod.Text) > 0 Then


                        ' Directory part up to and including the last backslash; in the example it
                        ' is "C:\Dados\", and locLocal becomes "lei.txt".
                        locNome = Mid(txtCaminhoArquivoLDO.Text, 1, InStr(locPosic, txtCaminhoArquivoLDO.Text, "\", CompareMethod.Text))
                        locLocal = Mid(txtCaminhoArquivoLDO.Text, Len6(locNome) + 1, Len6(txtCaminhoArquivoLDO.Text))

                        Exit For
                    End If
                Next locPosic

                strLocal = locLocal

                If locNome = "" Then
                    locNome = CurDir6("")
                End If

                ' When a backslash was found, locNome already ends with "\", so this rebuilds the
                ' same path with the file name trimmed.
                If Right(locNome, 1) = "\" Then
                    txtCaminhoArquivoLDO.Text = (locNome + Trim(strLocal))
                Else
                    txtCaminhoArquivoLDO.Text = (locNome & "\" + Trim(strLocal))
                End If

                ' The law box is cleared first so ImportaArquivo fills it only from the newly
                ' selected file.
                txtLeiLDO.Clear()
                ImportaArquivo(txtCaminhoArquivoLDO.Text, txtLeiLDO)
            End If

            ' Runs after both a cancelled and a successful selection, then a Tab keystroke is
            ' sent.
            supVoltaCampo(txtCaminhoArquivoLDO)

            modRotinas.SendKeys("{TAB}", False)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtCaminhoArquivoLDO_Leave()

        Try

            'Verificar se o campo é obrigatório
            supValidaCampo(txtCaminhoArquivoLDO)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the LDO handler, applied to txtCaminhoArquivoLOA and txtLeiLOA.
    ''' </summary>
    Public Sub txtCaminhoArquivoLOA_ButtonClick()

        Dim strLocal As String = ""
        Dim locLocal As String = ""
        Dim locPosic As Short

        Dim locInicio As String = ""
        Dim locNome As String = ""
        Dim locFlags As Integer
        Dim locDefaultExt As String = ""
        Dim locFilename As String = ""
        Dim locDialogTitle As String = ""
        Dim locFilterIndex As Short
        Dim locFilter As String = ""
        Dim locIndice As Short

        Try

            'Abrindo a seleção de arquivos
            DoEvents6()

            locFlags = &H800
            locFilename = "*.*"
            locDialogTitle = "Caminho do Arquivo Lei LOA"
            locFilterIndex = 1
            locFilter = "Todos os Arquivos (*.*)"
            locIndice = 1
            locInicio = Left(CurDir6(""), 2) 'C:, D:, ...
            locNome = CurDir6("")

            'invocando a função
            If Not Seleciona_Arquivo(locFlags, locDefaultExt, locFilename, locDialogTitle, _
                                     CShort(locFilterIndex), locFilter, CShort(locIndice)) Then
                strLocal = ""

            Else
                'VERIFICA E LIMITA O TAMANHO DO NOME COMPLETO DO ARQUIVO
                If supAmbienteDesktop() AndAlso Len6(CMD.FileName) > 250 Then
                    supSMsgBox("Caminho do Arquivo inválido. O nome completo do arquivo incluindo as pastas, deve ter no máximo 250 caracteres.", vbExclamation)
                    txtCaminhoArquivoLOA.Clear()
                    supVoltaCampo(txtCaminhoArquivoLOA)
                    Exit Sub
                End If

                If supAmbienteDesktop() Then
                    txtCaminhoArquivoLOA.Text = CMD.FileName
                End If

                locNome = " "
                locLocal = " "

                For locPosic = Len6(txtCaminhoArquivoLOA.Text) To 1 Step -1

                    If InStr(locPosic, txtCaminhoArquivoLOA.Text, "\", CompareMethod.Text) > 0 Then


                        locNome = Mid(txtCaminhoArquivoLOA.Text, 1, InStr(locPosic, txtCaminhoArquivoLOA.Text, "\", CompareMethod.Text))
                        locLocal = Mid(txtCaminhoArquivoLOA.Text, Len6(locNome) + 1, Len6(txtCaminhoArquivoLOA.Text))

                        Exit For
                    End If
                Next locPosic

                strLocal = locLocal

                If locNome = "" Then
                    locNome = CurDir6("")
                End If

                If Right(locNome, 1) = "\" Then
                    txtCaminhoArquivoLOA.Text = (locNome + Trim(strLocal))
                Else
                    txtCaminhoArquivoLOA.Text = (locNome & "\" + Trim(strLocal))
                End If

                txtLeiLOA.Clear()
                ImportaArquivo(txtCaminhoArquivoLOA.Text, txtLeiLOA)
            End If

            supVoltaCampo(txtCaminhoArquivoLOA)

            modRotinas.SendKeys("{TAB}", False)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtCaminhoArquivoLOA_Leave()

        Try

            'Verificar se o campo é obrigatório
            supValidaCampo(txtCaminhoArquivoLOA)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the LDO handler, applied to txtCaminhoArquivoPPA and txtLeiPPA.
    ''' </summary>
    Public Sub txtCaminhoArquivoPPA_ButtonClick()

        Dim strLocal As String = ""
        Dim locLocal As String = ""
        Dim locPosic As Short

        Dim locInicio As String = ""
        Dim locNome As String = ""
        Dim locFlags As Integer
        Dim locDefaultExt As String = ""
        Dim locFilename As String = ""
        Dim locDialogTitle As String = ""
        Dim locFilterIndex As Short
        Dim locFilter As String = ""
        Dim locIndice As Short

        Try

            'Abrindo a seleção de arquivos
            DoEvents6()

            locFlags = &H800
            locFilename = "*.*"
            locDialogTitle = "Caminho do Arquivo Lei PPA"
            locFilterIndex = 1
            locFilter = "Todos os Arquivos (*.*)"
            locIndice = 1
            locInicio = Left(CurDir6(""), 2) 'C:, D:, ...
            locNome = CurDir6("")

            'invocando a função
            If Not Seleciona_Arquivo(locFlags, locDefaultExt, locFilename, locDialogTitle, _
                                     CShort(locFilterIndex), locFilter, CShort(locIndice)) Then
                strLocal = ""

            Else
                'VERIFICA E LIMITA O TAMANHO DO NOME COMPLETO DO ARQUIVO
                If supAmbienteDesktop() AndAlso Len6(CMD.FileName) > 250 Then
                    supSMsgBox("Caminho do Arquivo inválido. O nome completo do arquivo incluindo as pastas, deve ter no máximo 250 caracteres.", vbExclamation)
                    txtCaminhoArquivoPPA.Clear()
                    supVoltaCampo(txtCaminhoArquivoPPA)
                    Exit Sub
                End If

                If supAmbienteDesktop() Then
                    txtCaminhoArquivoPPA.Text = CMD.FileName
                End If

                locNome = " "
                locLocal = " "

                For locPosic = Len6(txtCaminhoArquivoPPA.Text) To 1 Step -1

                    If InStr(locPosic, txtCaminhoArquivoPPA.Text, "\", CompareMethod.Text) > 0 Then


                        locNome = Mid(txtCaminhoArquivoPPA.Text, 1, InStr(locPosic, txtCaminhoArquivoPPA.Text, "\", CompareMethod.Text))
                        locLocal = Mid(txtCaminhoArquivoPPA.Text, Len6(locNome) + 1, Len6(txtCaminhoArquivoPPA.Text))

                        Exit For
                    End If
                Next locPosic

                strLocal = locLocal

                If locNome = "" Then
                    locNome = CurDir6("")
                End If

                If Right(locNome, 1) = "\" Then
                    txtCaminhoArquivoPPA.Text = (locNome + Trim(strLocal))
                Else
                    txtCaminhoArquivoPPA.Text = (locNome & "\" + Trim(strLocal))
                End If

                txtLeiPPA.Clear()
                ImportaArquivo(txtCaminhoArquivoPPA.Text, txtLeiPPA)
            End If

            supVoltaCampo(txtCaminhoArquivoPPA)

            modRotinas.SendKeys("{TAB}", False)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtCaminhoArquivoPPA_Leave()

        Try

            'Verificar se o campo é obrigatório
            supValidaCampo(txtCaminhoArquivoPPA)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same selection and path rebuilding as the law handlers, but it only stores the path; no file
    ''' content is imported.
    ''' </summary>
    Public Sub txtCaminhoArquivoPublicacao_ButtonClick()

        Dim strLocal As String = ""
        Dim locLocal As String = ""
        Dim locPosic As Short

        Dim locInicio As String = ""
        Dim locNome As String = ""
        Dim locFlags As Integer
        Dim locDefaultExt As String = ""
        Dim locFilename As String = ""
        Dim locDialogTitle As String = ""
        Dim locFilterIndex As Short
        Dim locFilter As String = ""
        Dim locIndice As Short

        Try

            'Abrindo a seleção de arquivos
            DoEvents6()

            locFlags = &H800
            locFilename = "*.*"
            locDialogTitle = "Caminho do Arquivo de Publicação"
            locFilterIndex = 1
            locFilter = "Todos os Arquivos (*.*)"
            locIndice = 1
            locInicio = Left(CurDir6(""), 2) 'C:, D:, ...
            locNome = CurDir6("")

            'invocando a função
            If Not Seleciona_Arquivo(locFlags, locDefaultExt, locFilename, locDialogTitle, _
                                     CShort(locFilterIndex), locFilter, CShort(locIndice)) Then
                strLocal = ""

            Else
                'VERIFICA E LIMITA O TAMANHO DO NOME COMPLETO DO ARQUIVO
                If supAmbienteDesktop() AndAlso Len6(CMD.FileName) > 250 Then
                    supSMsgBox("Caminho do Arquivo de Publicação inválido. O nome completo do arquivo incluindo as pastas, deve ter no máximo 250 caracteres.", vbExclamation)
                    txtCaminhoArquivoPublicacao.Clear()
                    supVoltaCampo(txtCaminhoArquivoPublicacao)
                    Exit Sub
                End If

                If supAmbienteDesktop() Then
                    txtCaminhoArquivoPublicacao.Text = CMD.FileName
                End If

                locNome = " "
                locLocal = " "

                For locPosic = Len6(txtCaminhoArquivoPublicacao.Text) To 1 Step -1

                    If InStr(locPosic, txtCaminhoArquivoPublicacao.Text, "\", CompareMethod.Text) > 0 Then


                        locNome = Mid(txtCaminhoArquivoPublicacao.Text, 1, InStr(locPosic, txtCaminhoArquivoPublicacao.Text, "\", CompareMethod.Text))
                        locLocal = Mid(txtCaminhoArquivoPublicacao.Text, Len6(locNome) + 1, Len6(txtCaminhoArquivoPublicacao.Text))

                        Exit For
                    End If
                Next locPosic

                strLocal = locLocal

                If locNome = "" Then
                    locNome = CurDir6("")
                End If

                If Right(locNome, 1) = "\" Then
                    txtCaminhoArquivoPublicacao.Text = (locNome + Trim(strLocal))
                Else
                    txtCaminhoArquivoPublicacao.Text = (locNome & "\" + Trim(strLocal))
                End If
            End If

            supVoltaCampo(txtCaminhoArquivoPublicacao)

            modRotinas.SendKeys("{TAB}", False)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a typed or picked publication path in order: required check, length limit, blank,
    ''' existence, then the .exe test. Only a path that passes every check reaches
    ''' HabilitaDesabilitaVisualizarArquivo.
    ''' </summary>
    Public Sub txtCaminhoArquivoPublicacao_Leave()

        Try

            'Verificar se o campo é obrigatório
            If Not supValidaCampo(txtCaminhoArquivoPublicacao) Then
                Exit Sub
            End If

            ' Unlike the later checks, an over-long path is cleared here without supVoltaCampo.
            If Len6(txtCaminhoArquivoPublicacao.Text) > 250 Then
                supSMsgBox("Caminho do Arquivo de Publicação inválido. O nome completo do arquivo incluindo as pastas, deve ter no máximo 250 caracteres.", vbExclamation)
                txtCaminhoArquivoPublicacao.Clear()
                Exit Sub
            End If

            ' A blank value ends the handler quietly, so File.Exists is never asked about an empty
            ' path.
            If String.IsNullOrWhiteSpace(txtCaminhoArquivoPublicacao.Text) Then
                Exit Sub
            End If

            ' Trim removes surrounding spaces so they do not make an existing file look missing.
            If Not System.IO.File.Exists(Trim(txtCaminhoArquivoPublicacao.Text)) Then
                supSMsgBox("Arquivo não encontrado", vbExclamation)
                supVoltaCampo(txtCaminhoArquivoPublicacao)
                Exit Sub
            End If

            ' Upper-casing first lets the binary compare catch ".exe" in any case; the text is
            ' searched anywhere in the path.
            If InStr(UCase(Trim(txtCaminhoArquivoPublicacao.Text)), ".EXE", CompareMethod.Binary) <> 0 Then
                supSMsgBox("Arquivo .exe não é permitido", vbExclamation)
                supVoltaCampo(txtCaminhoArquivoPublicacao)
                Exit Sub
            End If

            HabilitaDesabilitaVisualizarArquivo()
            Return
        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtLeiEspecial_Leave()

        Try

            'Verificar se o campo é obrigatório
            supValidaCampo(txtLeiEspecial)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtLeiLDO_Leave()

        Try

            'Verificar se o campo é obrigatório
            supValidaCampo(txtLeiLDO)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtLeiLOA_Leave()

        Try

            'Verificar se o campo é obrigatório
            supValidaCampo(txtLeiLOA)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtLeiPPA_Leave()

        Try

            'Verificar se o campo é obrigatório
            supValidaCampo(txtLeiPPA)
            Return

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Setting the ByRef Cancel to True keeps the current tab open while ValidaTab reports it
    ''' invalid; NextTab is left unchanged.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try
            'Validações antes de sair do Tab Atual
            If (Not ValidaTab(Form, picTabs)) Then
                Cancel = True
            End If
        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to the base controller, then keeps it typed as frmConcurso in locForm. CType
    ''' throws InvalidCastException if parForm is any other form type.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

        locForm = CType(parForm, frmConcurso)
    End Sub

End Class
