' Builds a fixed-layout text export from this form: it cleans text down to printable upper-case
' ASCII, writes the header record and lets the user choose the output file through the common
' dialog. GravaHeader assembles one record in the shared LocRegistro from form fields,
' snpParametro and the encargo totals, then writes it to the open file numbered locNroArquivo.
' Each Busca routine must set its matching total after GravaHeader has zeroed it.
' Seleciona_Arquivo returns -1 for an accepted file and 0 otherwise.
Partial Class frmRMIPGera
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Maps accented letters to their bare capitals and º/ª to O/A. Any other character outside
    ''' ASCII 32–126 becomes a space, so the output keeps the input length; for example
    ''' "São&lt;tab&gt;Paulo" gives "SAO PAULO".
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha) As Object

        Dim funLetra As String = ""
        Dim lCont As Short
        Dim lRetorno As String = ""

        For lCont = 1 To Len6(pLinha)

            On Error GoTo TrataErro
            On Error Resume Next

            funLetra = Mid(pLinha, lCont, 1)


            Select Case funLetra

                Case "á", "à", "â", "ä", "ã"
                    funLetra = "A"

                Case "Á", "À", "Â", "Ä", "Ã"
                    funLetra = "A"

                Case "é", "è", "ê", "ë"
                    funLetra = "E"

                Case "É", "È", "Ê", "Ë"
                    funLetra = "E"

                Case "í", "ì", "î", "ï"
                    funLetra = "I"

                Case "Í", "Ì", "Î", "Ï"
                    funLetra = "I"

                Case "ó", "ò", "ô", "ö", "õ"
                    funLetra = "O"

                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    funLetra = "O"

                Case "ú", "ù", "û", "ü"
                    funLetra = "U"

                Case "Ú", "Ù", "Û", "Ü"
                    funLetra = "U"

                Case "ý", "ÿ"
                    funLetra = "Y"

                Case "Ý"
                    funLetra = "Y"

                Case "ç"
                    funLetra = "C"

                Case "Ç"
                    funLetra = "C"

                Case "ñ"
                    funLetra = "N"

                Case "Ñ"
                    funLetra = "N"

                Case "º"
                    funLetra = "O"

                Case "ª"
                    funLetra = "A"

                Case Else
                    ' Printable ASCII passes through unchanged; only control and extended
                    ' characters are blanked.
                    If (Asc(funLetra) > 31 And Asc(funLetra) < 127) Then

                    Else
                        funLetra = " "
                    End If

            End Select

            lRetorno = lRetorno & funLetra

        Next

        ' Upper-casing the whole result also capitalizes plain letters that no Case changed.
        funTiraAcentuacao = UCase(lRetorno)

        Exit Function

TrataErro:
        Call supSMsgBox("Ocorreu um erro na conversão da acentuação.", MsgBoxStyle.Critical)
        Exit Function

    End Function

    ''' <summary>
    ''' Field order is fixed: record type 1, five-digit organ code, competence as yymm, two
    ''' adjustment rates, the name, three encargo totals and filler.
    ''' </summary>
    Private Sub GravaHeader()

        On Error Resume Next

        LocRegistro = "1" & LocSeparador

        '01 - Informe C(01) 
        LocRegistro = LocRegistro & Format6(mskcdOrgao.Text, "00000", 0, 0) & LocSeparador

        LocRegistro = LocRegistro & Format6(mskdtCompetencia.FormattedText, "yymm", 0, 0) & LocSeparador

        If IsNull(snpParametro("vlReajusteEstatutario").Value) Then
            LocRegistro = LocRegistro & "00000" & LocSeparador
        Else
            ' The rate is multiplied by 100 to drop decimals, so 4.25 becomes 00425; a null rate
            ' writes five zeros.
            LocRegistro = LocRegistro & Format6(snpParametro("vlReajusteEstatutario").Value * 100, "00000", 0, 0) & LocSeparador
        End If

        If IsNull(snpParametro("vlReajusteCLT").Value) Then
            LocRegistro = LocRegistro & "00000" & LocSeparador
        Else
            LocRegistro = LocRegistro & Format6(snpParametro("vlReajusteCLT").Value * 100, "00000", 0, 0) & LocSeparador
        End If

        ' The name is cut to 70 characters and space-padded to exactly 70 so later fields keep
        ' their positions.
        LocRegistro = LocRegistro & Mid(UCase(locNmEmpresa), 1, 70) & Space(70 - Len6(Mid(locNmEmpresa, 1, 70))) & LocSeparador

        ' Each total is zeroed before its lookup, so a lookup that finds nothing leaves the field
        ' as thirteen zeros.
        locVlEncargosINSS = 0
        BuscaValorEncargosINSS()

        If locVlEncargosINSS > 0 Then
            ' Cents with no decimal point, 13 digits: 1234.56 becomes 0000000123456.
            LocRegistro = LocRegistro & Format6(locVlEncargosINSS * 100, "0000000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "0000000000000" & LocSeparador
        End If

        locVlEncargosFGTS = 0
        BuscaValorEncargosFGTS()

        If locVlEncargosFGTS > 0 Then
            LocRegistro = LocRegistro & Format6(locVlEncargosFGTS * 100, "0000000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "0000000000000" & LocSeparador
        End If

        locVlEncargosOutros = 0
        BuscaValorEncargosOutros()

        If locVlEncargosOutros > 0 Then
            LocRegistro = LocRegistro & Format6(locVlEncargosOutros * 100, "0000000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "0000000000000" & LocSeparador
        End If

        ' The trailing filler has no separator after it.
        LocRegistro = LocRegistro & Space(59)

        TiraEnter()

        FilePrintLine6(locNroArquivo, LocRegistro)

        LocTotalReg = LocTotalReg

    End Sub

    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Short
        Seleciona_Arquivo = -1

        Do While 1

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

            If Err.Number <> 0 Then Seleciona_Arquivo = 0 : Exit Function

            If cmd.FileName = "" Then
                Seleciona_Arquivo = 0
                Exit Function
            End If

            ' A case-insensitive match anywhere in the path, not only at the end, accepts the
            ' name; a failed match shows a warning and reopens the dialog.
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) > 0 Then
                Exit Do
            Else
                Call supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & ".", MsgBoxStyle.Exclamation)
            End If

        Loop

        On Error Resume Next    'Verifica se o arquivo existe

        ' For actions above 1, a chosen path that Dir6 cannot find also returns 0.
        If pAction > 1 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = 0
            End If
        End If

    End Function
End Class
