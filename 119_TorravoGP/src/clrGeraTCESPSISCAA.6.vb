' Part of a controller class that prepares an export file: it resets per-run state, finds the
' state code of the company's branch, proposes a default output path, lets the user pick a file,
' cleans text and name fields, and maps admission codes. Limpa_form sets locTxtNomeArq, which the
' Enter handler later reads to build the default file name, so the reset should run before the
' field is entered. LimpaCampo and LimpaNome share the class-level LocStringNova and locContador,
' so a call to one overwrites the other's working values.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Partial Public Class clrGeraTCESPSISCAA
    Inherits SUControlador



    ''' <summary>
    ''' Common dialog reconfigured from scratch on each Seleciona_Arquivo call.
    ''' </summary>
    Public WithEvents cmd As SUControls.SUCommonDialog

    Private Sub Limpa_form()
        Dim snpUF As VBLibrary.DAORecordset = Nothing
        Try
            locTxtNomeArq = "TCSPSISC"
            ' Both arrays shrink to one element (index 0), dropping data from any earlier run.
            ReDim locAposentado(0)
            ReDim locPensionista(0)

            'Caminho
            AtualizaCaminho("leitura")
            ' Joins the company's branch to its federation unit by both cdUF and cdPais, so a
            ' state is matched only within its own country.
            glbSQL = "SELECT UnidadeFederacao.sgUF "
            glbSQL = glbSQL & " FROM Empresa, Filial, UnidadeFederacao where (Empresa.CdFilial = Filial.CdFilial) and (Filial.cdUF = UnidadeFederacao.cdUF) AND (Filial.cdPais = UnidadeFederacao.cdPais) "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpUF) Then
                Exit Sub
            End If

            ' An empty result leaves locUF unchanged from its previous value.
            If snpUF.EOF Then
                snpUF.Close()
                Exit Sub
            End If
            locUF.Value = snpUF("sgUF").Value
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps digits, letters A-Z in their original case and single spaces, and turns a period not
    ''' followed by a space into a space; everything else, accented letters included, is dropped.
    ''' Example: "Rua  S.Paulo, 12" gives "Rua S Paulo 12".
    ''' </summary>
    Private Function LimpaCampo(ByVal parCampo As Object) As String
        LocStringNova = ""
        For locContador = 1 To Len6(parCampo)
            ' A space followed by another space is skipped, so a run of spaces collapses to its
            ' last one. Past the end, Mid returns an empty string, so a trailing space or period
            ' is still handled.
            If Not (Mid(parCampo, locContador, 1) = " " AndAlso Mid(parCampo, locContador + 1, 1) = " ") Then
                If Mid(parCampo, locContador, 1) = " " Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
                If Mid(parCampo, locContador, 1) = "." AndAlso Mid(parCampo, locContador + 1, 1) <> " " Then
                    LocStringNova = LocStringNova & " "
                End If
                If Mid(parCampo, locContador, 1) = "0" Or Mid(parCampo, locContador, 1) = "1" Or Mid(parCampo, locContador, 1) = "2" Or Mid(parCampo, locContador, 1) = "3" Or Mid(parCampo, locContador, 1) = "4" Or Mid(parCampo, locContador, 1) = "5" Or Mid(parCampo, locContador, 1) = "6" Or Mid(parCampo, locContador, 1) = "7" Or Mid(parCampo, locContador, 1) = "8" Or Mid(parCampo, locContador, 1) = "9" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "A" Or UCase(Mid(parCampo, locContador, 1)) = "B" Or UCase(Mid(parCampo, locContador, 1)) = "C" Or UCase(Mid(parCampo, locContador, 1)) = "D" Or UCase(Mid(parCampo, locContador, 1)) = "E" Or UCase(Mid(parCampo, locContador, 1)) = "F" Or UCase(Mid(parCampo, locContador, 1)) = "G" Or UCase(Mid(parCampo, locContador, 1)) = "H" Or UCase(Mid(parCampo, locContador, 1)) = "I" Or UCase(Mid(parCampo, locContador, 1)) = "J" Or UCase(Mid(parCampo, locContador, 1)) = "K" Or UCase(Mid(parCampo, locContador, 1)) = "L" Or UCase(Mid(parCampo, locContador, 1)) = "M" Or UCase(Mid(parCampo, locContador, 1)) = "N" Or UCase(Mid(parCampo, locContador, 1)) = "O" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "P" Or UCase(Mid(parCampo, locContador, 1)) = "Q" Or UCase(Mid(parCampo, locContador, 1)) = "R" Or UCase(Mid(parCampo, locContador, 1)) = "S" Or UCase(Mid(parCampo, locContador, 1)) = "T" Or UCase(Mid(parCampo, locContador, 1)) = "U" Or UCase(Mid(parCampo, locContador, 1)) = "V" Or UCase(Mid(parCampo, locContador, 1)) = "W" Or UCase(Mid(parCampo, locContador, 1)) = "X" Or UCase(Mid(parCampo, locContador, 1)) = "Y" Or UCase(Mid(parCampo, locContador, 1)) = "Z" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
            End If
        Next locContador

        LimpaCampo = LocStringNova
    End Function
    ''' <summary>
    ''' Same rules as LimpaCampo, but digits are dropped too. Example: "Ana.Maria 2" gives "Ana
    ''' Maria " with the trailing space kept, because the space is kept before the digit is
    ''' discarded.
    ''' </summary>
    Private Function LimpaNome(ByVal parCampo As Object) As String
        LocStringNova = ""
        For locContador = 1 To Len6(parCampo)
            If Not (Mid(parCampo, locContador, 1) = " " AndAlso Mid(parCampo, locContador + 1, 1) = " ") Then
                If Mid(parCampo, locContador, 1) = " " Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
                If Mid(parCampo, locContador, 1) = "." AndAlso Mid(parCampo, locContador + 1, 1) <> " " Then
                    LocStringNova = LocStringNova & " "
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "A" Or UCase(Mid(parCampo, locContador, 1)) = "B" Or UCase(Mid(parCampo, locContador, 1)) = "C" Or UCase(Mid(parCampo, locContador, 1)) = "D" Or UCase(Mid(parCampo, locContador, 1)) = "E" Or UCase(Mid(parCampo, locContador, 1)) = "F" Or UCase(Mid(parCampo, locContador, 1)) = "G" Or UCase(Mid(parCampo, locContador, 1)) = "H" Or UCase(Mid(parCampo, locContador, 1)) = "I" Or UCase(Mid(parCampo, locContador, 1)) = "J" Or UCase(Mid(parCampo, locContador, 1)) = "K" Or UCase(Mid(parCampo, locContador, 1)) = "L" Or UCase(Mid(parCampo, locContador, 1)) = "M" Or UCase(Mid(parCampo, locContador, 1)) = "N" Or UCase(Mid(parCampo, locContador, 1)) = "O" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "P" Or UCase(Mid(parCampo, locContador, 1)) = "Q" Or UCase(Mid(parCampo, locContador, 1)) = "R" Or UCase(Mid(parCampo, locContador, 1)) = "S" Or UCase(Mid(parCampo, locContador, 1)) = "T" Or UCase(Mid(parCampo, locContador, 1)) = "U" Or UCase(Mid(parCampo, locContador, 1)) = "V" Or UCase(Mid(parCampo, locContador, 1)) = "W" Or UCase(Mid(parCampo, locContador, 1)) = "X" Or UCase(Mid(parCampo, locContador, 1)) = "Y" Or UCase(Mid(parCampo, locContador, 1)) = "Z" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
            End If
        Next locContador

        LimpaNome = LocStringNova
    End Function

    ''' <summary>
    ''' Returns -1 when a file was chosen and 0 on cancel, on an empty name, or when a file required
    ''' to exist is missing.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
        Seleciona_Arquivo = -1
nVoltaArquivo:
        On Error Resume Next
        ' With CancelError on, pressing Cancel raises an error; On Error Resume Next turns that
        ' into the Err check below.
        cmd.CancelError = True
        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter
        ' Opens in the company's folder, its code padded to four digits, e.g. company 7 gives
        ' "\0007".
        cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000")
        cmd.Action = pAction
        If Err.Number <> 0 Then
            Seleciona_Arquivo = 0
            Exit Function
        End If
        If cmd.FileName = "" Then
            Seleciona_Arquivo = 0
            Exit Function
        End If
        ' The extension text is searched anywhere in the name, case-insensitively; on a mismatch
        ' the user is warned and the dialog reopens until a matching name or a cancel.
        If InStr(1, cmd.FileName, pDefaultExt, vbTextCompare) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, 48)
            GoTo nVoltaArquivo
        End If
        On Error Resume Next
        ' For Action values above 1, the chosen file must already exist.
        If pAction > 1 Then
            If Dir6(cmd.FileName) = "" Then
                Seleciona_Arquivo = 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the CdAdmissaoTCE of the given admission code, or "" when the query fails or finds
    ''' no row. Val turns a non-numeric code into 0.
    ''' </summary>
    Private Function TipoAdmissao(ByVal PAdmissao) As Object
        TipoAdmissao = ""
        glbSQL = "SELECT * FROM TipoAdmissao where CdAdmissao = " & Val(PAdmissao)
        ' Uses the shared recordset snpwk, which is closed before returning.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpwk) Then
            Exit Function
        End If
        If Not snpwk.EOF Then
            TipoAdmissao = snpwk("CdAdmissaoTCE").Value
        End If
        snpwk.Close()
    End Function

    Public Sub txtNMArquivoIntegracao_Enter()
        Try
            ' Fills the field only when it is empty, so a path the user typed is kept. Example:
            ' glbPathDatabase "C:\Dados", company 12 and name "TCSPSISC" give
            ' "C:\Dados\0012\TCSPSISC.TXT".
            If txtNMArquivoIntegracao.Text = "" Then
                ' Adds the separator only when the configured path lacks a trailing backslash,
                ' avoiding a doubled one.
                If Right(glbPathDatabase, 1) = "\" Then
                    txtNMArquivoIntegracao.Text = glbPathDatabase & Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                Else
                    txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                End If
            End If
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub txtNMArquivoIntegracao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = vbKeyF5 Then

            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
End Class
