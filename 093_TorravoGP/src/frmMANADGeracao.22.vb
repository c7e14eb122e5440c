' Gathers 13th-salary INSS and IRRF bases from the financial record, builds and checks the path of
' the output text file, validates the screen, and provides small helpers for the frmMANADGeracao
' form. The methods share module-level fields rather than passing values. ValidaTela sets
' LocDtCompetencia, which LeituraBase_13_Final then uses to filter its query. LocNmDiretorio is
' shared by Seleciona_Arquivo, the Enter handler and the Leave handler. The Gera button is enabled
' only after the Leave handler accepts both a file name and an existing directory.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic.VBMath
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmMANADGeracao
    Inherits frmBase

    ''' <summary>
    ''' Totals the values for the employee and contract currently in snpFuncionario, for the
    ''' competence in LocDtCompetencia, and puts them in LocBasePS (cdTipoBase 1) or LocBaseIRRF
    ''' (cdTipoBase 2). Rows with any other cdTipoBase are ignored.
    ''' </summary>
    Private Sub LeituraBase_13_Final()

        '---------------------------------------------------------------------------------------------------
        'Montar Base para cálculo do INSS e IRRF
        '---------------------------------------------------------------------------------------------------
        '-> Definir Base para o cálculo do INSS e IRRF

        Dim snpBases As DAORecordset

        'Desmembramento - Bases de 13 estão na ficha
        glbSQL = " SELECT Distinct VlMensal, DtPagamento, ManardVerbasBase.cdTipoBase, ManardVerbasBase.cdTipoCalculo "
        glbSQL = glbSQL & " FROM  FichaFinanceira, ManardVerbasBase   "
        glbSQL = glbSQL & " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & "   and FichaFinanceira.sqcontrato = " & snpFuncionario("sqContrato").Value
        '01/03/2005 (Não estava validando para todos os cálculos de 13.
        '            Estava definindo as bases com registros de outras datas
        glbSQL = glbSQL & "   and FichaFinanceira.dtCompetencia = #" & Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = 7 "

        glbSQL = glbSQL & "   and sqHabilitacao > 0 "
        glbSQL = glbSQL & " and FichaFinanceira.cdVerba  = ManardVerbasBase.cdVerba"
        glbSQL = glbSQL & " AND ManardVerbasBase.cdTipoCalculo = 0 "

        ' If the recordset cannot be created, the method returns before the totals are reset, so
        ' they keep their previous values.
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLSomenteLeitura, glbPlataforma, snpBases) Then
            Exit Sub
        End If

        LocBasePS = 0
        LocBaseIRRF = 0

        Do While Not snpBases.EOF

            ' Only the first row read fills LocDtPagto, and only when it is still empty; a date
            ' that is already set is never overwritten.
            If LocDtPagto = "" Then
                LocDtPagto = snpBases("DtPagamento").Value
            End If

            Select Case snpBases("cdTipoBase").Value
                Case 1
                    LocBasePS = LocBasePS + snpBases("vlMensal").Value
                Case 2
                    LocBaseIRRF = LocBaseIRRF + snpBases("vlMensal").Value
            End Select

            snpBases.MoveNext()
        Loop

        snpBases.Close()

    End Sub

    Private Function PresumeVersaoWindows() As String

        'Se for retornado alguma versão com a terminação como 0A e 0B então é
        'recomendável tratá-la aqui
        Dim strVersao As String

        ' The hex text can come back with fewer than 8 digits, so it is left-padded with zeros.
        ' For example, "5000A03" becomes "05000A03", which matches a Case below.
        strVersao = Hex(GetVersion())
        strVersao = String6(8 - Len6(strVersao), "0") & strVersao

        Select Case strVersao

            Case "07005F03" : PresumeVersaoWindows = "Windows 95"
            Case "070A5F03" : PresumeVersaoWindows = "Windows 98"
            Case "08005F03" : PresumeVersaoWindows = "Windows Millenium"
            Case "05000A03" : PresumeVersaoWindows = "Windows NT 4.0"
            Case "05005F03" : PresumeVersaoWindows = "Windows 2000"
            ' An unknown value shows a message and then returns "Windows 98", so callers always
            ' get one of the listed names.
            Case Else : supSMsgBox("M0789 - Não foi possível identificar a versão do Microsoft Windows." & vbCr & vbCr & "As rotinas de Cópia de Segurança utilizarão os parâmetros do Windows 98 na execução de comandos.", 64) : PresumeVersaoWindows = "Windows 98"

        End Select

    End Function

    ''' <summary>
    ''' Returns -1 only when the dialog closes with an acceptable file, and 0 otherwise, including
    ''' on cancel. CancelError makes a cancel raise an error, which Err.Number then catches.
    ''' </summary>
    Private Function Seleciona_Arquivo(pFlags As Object, pDefaultExt As Object, pFilename As Object, pDialogTitle As Object, pFilterIndex As Object, pFilter As Object, pAction As Object) As Short

TrataErro:

        On Error Resume Next

        cmd.CancelError = True

        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter
        cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0)
        cmd.Action = pAction

        If Err.Number Then Exit Function

        If CStr(cmd.FileName) = CStr("") Then Exit Function

        ' The check is a case-insensitive substring test anywhere in the name. If it fails, the
        ' user is warned and the dialog is shown again through the jump back to TrataErro.
        If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then

            supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, 48)

            GoTo TrataErro

        End If

        On Error Resume Next

        ' When pAction is above 1, the chosen file must already exist; otherwise the function
        ' returns 0.
        If pAction > 1 Then

            If Dir6(cmd.FileName, Microsoft.VisualBasic.FileAttribute.Normal) = "" Then Exit Function

        End If

        ' Records the drive as the first two characters of the current directory, for example
        ' "C:", along with the full directory.
        locDrive = VB.Left(CurDir6(""), 2)
        LocNmDiretorio = CurDir6("")

        Seleciona_Arquivo = -1

    End Function

    Private Sub TesteTpCalculo()

        Dim snpTipoFolha As DAORecordset

        glbSQL = "select cdTipoFolhaManard from ManardCgTipoFolha where cdTipoFolha = " & 0
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLSomenteLeitura, glbPlataforma, snpTipoFolha) Then
            Exit Sub
        End If

        If Not snpTipoFolha.EOF Then
            ' locTpCalculo changes only when a row exists for cdTipoFolha 0; otherwise it keeps
            ' its earlier value.
            locTpCalculo = snpTipoFolha("cdTipoFolhaManard").Value
        End If

        snpTipoFolha.Close()

    End Sub

    ''' <summary>
    ''' Removes every CR, LF, backspace and tab character from locRegistro. For example, "A" &amp;
    ''' vbTab &amp; "B" &amp; vbCrLf becomes "AB".
    ''' </summary>
    Private Sub TiraEnter()

        Dim locUltimaPos As Short
        Dim locValorSalvo As String

        locValorSalvo = ""
        For locUltimaPos = 1 To Len6(locRegistro)
            If Mid(locRegistro, locUltimaPos, 1) = vbCr Or Mid(locRegistro, locUltimaPos, 1) = vbLf Or Mid(locRegistro, locUltimaPos, 1) = vbBack Or Mid(locRegistro, locUltimaPos, 1) = vbTab Then
            Else
                locValorSalvo = locValorSalvo & Mid(locRegistro, locUltimaPos, 1)
            End If
        Next

        locRegistro = locValorSalvo

    End Sub

    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter

        Try


            ' Suggests a default path when the field gets focus. It joins the directory and name
            ' with exactly one backslash, so "C:\Dados" and "MANAD.txt" give "C:\Dados\MANAD.txt".
            If locTxtNomeArq = "" Then locTxtNomeArq = "MANAD.txt"

            If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                locTxtNomeArq = locTxtNomeArq & ".txt"
            End If

            If LocNmDiretorio = "" Then
                LocNmDiretorio = CurDir6("")
            End If

            If VB.Right(LocNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress

        Try


            Select Case KeyAscii

                ' Keys.Delete has the value 46, the same code as ".", so a typed period also
                ' passes this case.
                Case Keys.Delete, Keys.Back, Keys.Tab

                Case Asc("0") To Asc("9")

                Case Asc(":")

                Case Asc("A") To Asc("Z")

                Case Asc("\")

                Case Asc("a") To Asc("z")

                Case Else

                    ' Setting KeyAscii to 0 discards the key. Spaces, underscores and other
                    ' punctuation are therefore rejected.
                    KeyAscii = 0

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave

        Try

            If Not supValidaCampo(txtNMArquivo) Then Exit Sub

            If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub

            'Verifica se o usuário colocou ou não a extensão ".txt" no nome do arquivo
            If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
                txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
            End If

            LocNmDiretorio = " "
            locNmArquivo = " "

            x = Len6(txtNMArquivo.Text)
            ' Scans from the end of the text. InStr(x, ...) first returns a result when x reaches
            ' the last backslash, so the split happens there. For example, "C:\Dados\MANAD.txt"
            ' gives "C:\Dados\" and "MANAD.txt". If there is no backslash, both fields stay a
            ' single space.
            Do While x >= 1
                If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))

                    Exit Do
                End If

                x = x - 1

            Loop

            'Soliciatao0400
            If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
                locNmArquivo = locNmArquivo & ".txt"
            End If

            ' Requires at least 5 characters, which is one name character plus ".txt".
            If Len6(locNmArquivo) < 5 Then ' Nome de 1 Caracter + . (1) + Extensão (3)
                supSMsgBox("nome arquivo não informado.", 48)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            ' The directory part must already exist before generation is allowed.
            If Dir6(LocNmDiretorio, Microsoft.VisualBasic.FileAttribute.Directory) = "" Then
                supSMsgBox("O caminho informado é inválido.", 48)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            locTxtNomeArq = locNmArquivo

            ' Enabling Gera here means generation is offered only after the checks above pass.
            sbbButtonBar.ButtonEnabled("Gera") = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when the screen is valid and 0 otherwise.
    ''' </summary>
    Private Function ValidaTela() As Short

        ValidaTela = 0

        If LocTemErro = ConsisteData("MskDtCompetencia") Then Exit Function

        ' Prefixing "01/" to the masked month and year builds the first day of that month. For
        ' example, "03/2005" becomes "01/03/2005".
        LocDtCompetencia = CDate6("01/" & mskdtCompetenciaAte.FormattedText)

        ' This runs after LocDtCompetencia is assigned, so it sees the new competence date.
        BuscaInstalacao13()

        ValidaTela = -1

    End Function


End Class
