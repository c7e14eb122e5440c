' Builds the fixed-width text files for the e-Sfinge layout: the competition file, the specialty
' file and the competition-result file. Each generator follows the same path. It checks the
' reference year, opens the output through AbreArquivo, has a FENRETEC routine build the query in
' glbSQL, and walks the recordset, writing one line per row. The generators share state with the
' rest of the form, including the file name and number, counters, the cancel flag and the last
' generated file. The file-name textbox suggests a default path when it is entered, and splits and
' checks the path when the user leaves it; a valid path enables the "Gera" button.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary

Partial Public Class frmDORVOLIXGera

    Inherits Torravo.GP.frmBase

#Region "Variáveis"

#End Region

#Region "Funções"

    ''' <summary>
    ''' Shows the file dialog in a loop until it returns a name containing pDefaultExt (compared
    ''' without case) or it fails. Cancel, an error or an empty name returns 0. Otherwise the result
    ''' stays at the -1 set below, and the current drive and directory are recorded.
    ''' </summary>
    Private Function Seleciona_Arquivo( _
          ByVal pFlags, _
          ByVal pDefaultExt, _
          ByVal pFilename, _
          ByVal pDialogTitle, _
          ByVal pFilterIndex, _
          ByVal pFilter, _
          ByVal pAction) As Short

        ' This value is never changed on the success path, so -1 means a file was chosen.
        Seleciona_Arquivo = -1

        Do

            ' CancelError makes Cancel raise an error, and Resume Next turns it into a nonzero
            ' Err.Number that the next check reads.
            On Error Resume Next

            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            ' The dialog always starts in the company folder under the database path, with the
            ' company code padded to four digits, e.g. 7 becomes "0007".
            cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0)
            cmd.Action = pAction

            If Err.Number <> 0 Then
                Return 0
            End If

            If cmd.FileName = "" Then
                Return 0
            End If

            ' The check looks for the extension anywhere in the name, not only at the end; a
            ' failure shows the message and reopens the dialog.
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                Call supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & "!", vbCritical)
            Else
                Exit Do
            End If

        Loop

        On Error Resume Next

        ' When pAction is above 1, the chosen file must already exist on disk; if Dir6 finds
        ' nothing, the result is 0.
        If pAction > 1 Then

            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Return 0
            End If

        End If

        ' The current directory after the dialog becomes the default folder that
        ' txtnmArquivo_Enter uses later.
        locDrive = Strings.Left(CurDir6(""), 2)
        LocNmDiretorio = CurDir6("")

    End Function

    ''' <summary>
    ''' Replaces each carriage return, line feed, backspace and tab with one space, so the length
    ''' stays the same; e.g. "A" &amp; vbCrLf &amp; "B" becomes "A  B".
    ''' </summary>
    Private Function TiraEnter(ByVal pString) As String

        Dim Pos As Double
        Dim Str As String

        ' The Do block runs exactly once because of the Exit Do below.
        Do

            Str = ""
            For Pos = 1 To Len6(pString)
                If Mid(pString, Pos, 1) = Chr(13) Or Mid(pString, Pos, 1) = Chr(10) Or Mid(pString, Pos, 1) = Chr(8) Or Mid(pString, Pos, 1) = Chr(9) Then
                    Str = Str & " "
                Else
                    Str = Str & Mid(pString, Pos, 1)
                End If
            Next Pos

            Exit Do

        Loop

        TiraEnter = Str

    End Function

    ''' <summary>
    ''' On entering the field, fills it with a full default path when a name can be chosen.
    ''' </summary>
    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter

        Try

            ' When no name was chosen yet, the first checked box in this fixed order decides it;
            ' if no box is checked, the field is left as it is.
            If locTxtNomeArq = "" Then
                If chkServidor.Value Then
                    locTxtNomeArq = "Servidor.txt"
                ElseIf chkDemissaoExoneracao.Value Then
                    locTxtNomeArq = "Desligamento.txt"
                ElseIf chkAdmissao.Value Then
                    locTxtNomeArq = "AdmissaoNomeacao.txt"
                ElseIf chkAfastamentoDisposicao.Value Then
                    locTxtNomeArq = "AfastamentoDisposicao.txt"
                ElseIf chkCargo.Value Then
                    locTxtNomeArq = "AtualizacaoCargo.txt"
                ElseIf chkAfastamentoLicenca.Value Then
                    locTxtNomeArq = "AfastamentoLicenca.txt"
                ElseIf chkAposentadoria.Value Then
                    locTxtNomeArq = "Aposentadoria.txt"
                ElseIf chkRecebimentoDisposicao.Value Then
                    locTxtNomeArq = "RecebimentoDisposicao.txt"
                ElseIf chkContratacao.Value Then
                    locTxtNomeArq = "Contratacao.txt"
                ElseIf chkTextoJuridico.Value Then
                    locTxtNomeArq = "TextoJuridico.txt"
                ElseIf chkFalecimento.Value Then
                    locTxtNomeArq = "Falecimento.txt"
                ElseIf chkPensao.Value Then
                    locTxtNomeArq = "PensaoMorte.txt"
                ElseIf chkResponsavel.Value Then
                    locTxtNomeArq = "Responsavel.txt"
                End If
            End If

            If Trim(locTxtNomeArq) = "" Then
                Exit Sub
            End If

            If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                locTxtNomeArq &= ".txt"
            End If

            ' Falls back to the current directory, and adds a backslash only when the folder does
            ' not already end with one.
            If LocNmDiretorio = "" Then
                LocNmDiretorio = CurDir6("")
            End If

            If Strings.Right(LocNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Splits the typed path into folder and file name, checks both, stores the name in
    ''' locTxtNomeArq and enables generation.
    ''' </summary>
    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave

        Try

            If Not supValidaCampo(txtNMArquivo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNMArquivo) Then
                Exit Sub
            End If

            'CONSISTE CONTEÚDO DO CAMPO 1
            'INCLUI O TXT NA EXTENSÃO
            If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
                txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
            End If

            ' A single space marks "not found", so the Trim checks below can tell whether the
            ' scans set the values.
            LocNmDiretorio = " "
            locNmArquivo = " "

            ' x is shared form state, not a local variable.
            x = Len6(txtNMArquivo.Text)

            'SEPARA NOME DO DIRETÓRIO DO ARQUIVO
            While x >= 1

                ' InStr from x finds the first backslash at or after x, and x moves down from the
                ' end, so the first hit is the last backslash. E.g. "C:\dados\Servidor.txt" gives
                ' folder "C:\dados\" and file "Servidor.txt".
                If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then

                    LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))

                    Exit While
                End If

                x = x - 1

            End While

            ' With no backslash in the text, this scan finds a dot. The InStr for "\" then returns
            ' 0, so the folder becomes "" and the whole text becomes the file name, which the path
            ' check below rejects.
            If Trim(locNmArquivo) = "" Then

                x = Len6(txtNMArquivo.Text)

                While x >= 1

                    If InStr(x, txtNMArquivo.Text, ".", CompareMethod.Text) > 0 Then

                        LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))

                        Exit While
                    End If

                    x = x - 1

                End While

            End If

            If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then

                locNmArquivo = locNmArquivo & ".txt"

            End If

            ' "x.txt" (5 characters) is the shortest name accepted. Input such as "C:\dados\"
            ' turns into "C:\dados\.txt", leaves only ".txt" as the name, and is refused.
            If Len6(locNmArquivo) < 5 Then

                Call supSMsgBox("Nome do arquivo não informado.", vbCritical)

                supVoltaCampo(txtNMArquivo)

                Exit Sub
            End If

            locTxtNomeArq = locNmArquivo

            If Trim(LocNmDiretorio) = "" Then

                Call supSMsgBox("O caminho informado é inválido.", vbCritical)

                supVoltaCampo(txtNMArquivo)

                Exit Sub
            End If

            sbbButtonBar.ButtonEnabled("Gera") = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 when the comparison with LocTemErro marks the competence date as valid, after
    ''' storing the first day of that month, e.g. "03/2015" becomes "01/03/2015". Otherwise it
    ''' returns 0.
    ''' </summary>
    Private Function ValidaTela() As Short

        Dim RetErro As Short
        RetErro = 0

        'Consiste Data - Competência
        If Not (LocTemErro = ConsisteData("MskDtCompetencia")) Then
            'Sucesso - Traz Informação
            locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)
            RetErro = -1
        End If

        Return RetErro
    End Function

    ''' <summary>
    ''' Only the year of glbDtRef is checked; showMessage = False lets callers test it quietly.
    ''' </summary>
    Private Function ValidaLayoutEsfinge2015(Optional showMessage As Boolean = True) As Boolean

        If Val(Format6(glbDtRef, "yyyy", 0, 0)) < 2015 Then
            If showMessage Then Call supSMsgBox("A data de referência da folha é inválida. Para utilização deste layout, deve-se utilizar ano de 2015 ou superior.", vbExclamation)
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Fits trimmed text to a fixed width, cutting the right side or padding it with spaces; e.g.
    ''' "ABC" with width 5 gives "ABC  ", and "ABCDEF" gives "ABCDE".
    ''' </summary>
    Private Function RetornarParteItemPreenchidoEspacos(Texto As String, Tamanho As Short) As String

        If Len6(Trim(Texto)) = Tamanho Then
            Return Texto
        ElseIf Len6(Trim(Texto)) > Tamanho Then
            Return Mid(Trim(Texto), 1, Tamanho)
        Else
            Return Trim(Texto) & Space(Tamanho - Len6(Trim(Texto)))
        End If

    End Function
#End Region

    ''' <summary>
    ''' Writes one Concurso.txt line per competition and returns True only when the loop was not
    ''' cancelled.
    ''' </summary>
    Public Function GeraConcurso() As Boolean

        pnlAviso.Caption = "Aguarde... Concurso."

        GeraConcurso = False

        If Not ValidaLayoutEsfinge2015() Then
            Exit Function
        End If

        locTxtNomeArq = "Concurso.txt"
        'Criei a rotina de abertura do arquivo
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        ' AbreArquivo returns -1 when the file cannot be opened, and generation stops before any
        ' counters change.
        If locNroArquivo = -1 Then
            Exit Function
        End If

        'Inicializa variáveis de Report
        LocTotalReg = 0
        locTotalGerado = 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Monta a SQL de Select
        Call FENRETEC_eSfinge_MontaSQLConcurso()

        If Not supCreateRecordset(glbSQL, 512, _
                             glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             TipoRecordset.dbOpenDynaset, _
                             glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        While Not snpProcesso.EOF

            'Verifica se usuário cancelou processamento
            If locCancela Then
                Exit While
            End If

            'Libera Eventos
            DoEvents6()

            LocTotalReg += 1

            pnlAviso.Caption = "Aguarde... Concurso " & LocTotalReg & " de " & snpProcesso.RecordCount

            ' Registro: 01 - Header
            locRegistro = RetornaEditalFormatado(snpProcesso("cdLeiDecreto").Value)
            locRegistro &= Format6(snpProcesso("cdTipoConcurso").Value, "00", 0, 0)
            locRegistro &= Format6(snpProcesso("dtHomologacao").Value, "yyyymmdd", 0, 0)
            locRegistro &= Format6(snpProcesso("dtValidade").Value, "yyyymmdd", 0, 0)
            locRegistro &= Format6(snpProcesso("dtProrrogacao").Value, "yyyymmdd", 0, 0)
            ' The vacancy percentage is scaled by 100, padded to five digits and split by the
            ' mask, e.g. 12.5 becomes 1250, then "01250", then "012.50".
            locRegistro &= Format6(Format6(snpProcesso("PERCENTUALVAGASDEFICIENTES").Value * 100, "00000", 0, 0), "@@@.@@", 0, 0)

            'Salva registro no arquivo texto
            FilePrintLine6(1, locRegistro)
            locTotalGerado += 1
            snpProcesso.MoveNext()

        End While

        snpProcesso.Close()
        FileClose6(locNroArquivo)

        ' The last generated file is recorded only when at least one line was written; a cancelled
        ' run that wrote lines still records it.
        If locTotalGerado > 0 Then
            locUltimoGerado = locTxtNomeArq
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If Not locCancela Then
            GeraConcurso = True
        End If

    End Function

    ''' <summary>
    ''' Writes one Especialidade.txt line per position. The line holds the edital, the constant
    ''' "01", the board type (2), the position code (16), its law date (8), 48 blank spaces, the
    ''' name (100), vacancies (6), the approval date (8), the salary (16) and 255 trailing spaces.
    ''' </summary>
    Public Function GeraEspecialidade() As Boolean

        pnlAviso.Caption = "Aguarde... Especialidade."

        GeraEspecialidade = False

        If Not ValidaLayoutEsfinge2015() Then
            Exit Function
        End If

        locTxtNomeArq = "Especialidade.txt"
        'Criei a rotina de abertura do arquivo
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        If locNroArquivo = -1 Then
            Exit Function
        End If

        'Inicializa variáveis de Report
        LocTotalReg = 0
        locTotalGerado = 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Monta a SQL de Select
        Call FENRETEC_eSfinge_MontaSQLEspecialidades()

        If Not supCreateRecordset(glbSQL, 512, _
                             glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             TipoRecordset.dbOpenDynaset, _
                             glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        While Not snpProcesso.EOF

            'Verifica se usuário cancelou processamento
            If locCancela Then
                Exit While
            End If

            'Libera Eventos
            DoEvents6()

            LocTotalReg += 1

            pnlAviso.Caption = "Aguarde... Especialidade " & LocTotalReg & " de " & snpProcesso.RecordCount


            ' Registro: 01 - Header
            locRegistro = RetornaEditalFormatado(snpProcesso("cdLeiDecreto").Value)
            locRegistro &= "01"
            locRegistro &= Format6(snpProcesso("tpQuadro").Value, "00", 0, 0)
            locRegistro &= RetornarParteItemPreenchidoEspacos(snpProcesso("CdCargo").Value, 16)
            locRegistro &= Format6(snpProcesso("DtLeiCargo").Value, "yyyymmdd", 0, 0)
            locRegistro &= Space(48)
            locRegistro &= RetornarParteItemPreenchidoEspacos(snpProcesso("nmCargo").Value, 100)
            locRegistro &= Format6(snpProcesso("nrVagas").Value, "000000", 0, 0)
            locRegistro &= Format6(snpProcesso("dtHomologacao").Value, "yyyymmdd", 0, 0)
            ' Salary in cents is padded to 15 digits and the mask inserts the decimal point, e.g.
            ' 1234.56 becomes "0000000001234.56".
            locRegistro &= Format6(Format6(snpProcesso("VALORSALARIO").Value * 100, "000000000000000", 0, 0), "@@@@@@@@@@@@@.@@", 0, 0)
            locRegistro &= Space(255)

            'Salva registro no arquivo texto
            FilePrintLine6(1, locRegistro)
            locTotalGerado += 1
            snpProcesso.MoveNext()

        End While

        snpProcesso.Close()
        FileClose6(locNroArquivo)

        If locTotalGerado > 0 Then
            locUltimoGerado = locTxtNomeArq
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If Not locCancela Then
            GeraEspecialidade = True
        End If

    End Function

    ''' <summary>
    ''' Writes one ResultadoConcurso.txt line per candidate, in the same order of fields as the
    ''' specialty file up to the 48 spaces. It then adds the CPF, name, ranking, eight spaces, the
    ''' disability flag and an eight-character grade.
    ''' </summary>
    Public Function GeraResultadoConcurso() As Boolean

        Dim MediaFinal As String
        MediaFinal = ""

        pnlAviso.Caption = "Aguarde... Resultado de Concurso."

        GeraResultadoConcurso = False

        If Not ValidaLayoutEsfinge2015() Then
            Exit Function
        End If

        locTxtNomeArq = "ResultadoConcurso.txt"
        'Criei a rotina de abertura do arquivo
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        If locNroArquivo = -1 Then
            Exit Function
        End If

        'Inicializa variáveis de Report
        LocTotalReg = 0
        locTotalGerado = 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Monta a SQL de Select
        Call FENRETEC_eSfinge_MontaSQLResultadoConcurso()

        If Not supCreateRecordset(glbSQL, 512, _
                             glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             TipoRecordset.dbOpenDynaset, _
                             glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        While Not snpProcesso.EOF

            'Verifica se usuário cancelou processamento
            If locCancela Then
                Exit While
            End If

            'Libera Eventos
            DoEvents6()

            LocTotalReg += 1

            pnlAviso.Caption = "Aguarde... Resultado de Concurso " & LocTotalReg & " de " & snpProcesso.RecordCount


            ' Registro: 01 - Header
            locRegistro = RetornaEditalFormatado(snpProcesso("cdLeiDecreto").Value)
            locRegistro &= "01"
            ' ForceStringSize keeps the enrollment field at 7 characters, whatever the padded
            ' number's length.
            locRegistro &= ForceStringSize(Format6(snpProcesso("cdInscricao").Value, "0000000", 0, 0), 7)
            locRegistro &= Format6(snpProcesso("tpQuadro").Value, "00", 0, 0)
            locRegistro &= RetornarParteItemPreenchidoEspacos(snpProcesso("CdCargo").Value, 16)
            locRegistro &= Format6(snpProcesso("DtLeiCargo").Value, "yyyymmdd", 0, 0)
            locRegistro &= Space(48)
            locRegistro &= Format6(snpProcesso("nrCPF").Value, "00000000000", 0, 0)
            locRegistro &= RetornarParteItemPreenchidoEspacos(snpProcesso("dsNome").Value, 100)
            locRegistro &= Format6(snpProcesso("nrClassificacao").Value, "0000000", 0, 0)
            locRegistro &= "        "
            ' Any value that VB treats as True writes "S"; zero or False writes "N".
            locRegistro &= If(snpProcesso("cdTipoDeficiencia").Value, "S", "N")
            ' The grade is scaled by 100000 and padded to seven digits before the mask adds the
            ' point, e.g. 7.25 becomes 725000, then "0725000", then "072.5000".
            MediaFinal = Format6(Format6(snpProcesso("nrNota").Value * 100000, "0000000", 0, 0), "@@@.@@@@", 0, 0)
            ' A grade large enough to need more than seven digits makes a longer string, and only
            ' its first eight characters are kept, so the field width stays fixed.
            If Len6(MediaFinal) > 8 Then
                MediaFinal = Mid(MediaFinal, 1, 8)
            End If
            locRegistro &= MediaFinal

            'Salva registro no arquivo texto
            FilePrintLine6(1, locRegistro)
            locTotalGerado += 1
            snpProcesso.MoveNext()

        End While

        snpProcesso.Close()
        FileClose6(locNroArquivo)

        If locTotalGerado > 0 Then
            locUltimoGerado = locTxtNomeArq
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If Not locCancela Then
            GeraResultadoConcurso = True
        End If

    End Function

End Class
