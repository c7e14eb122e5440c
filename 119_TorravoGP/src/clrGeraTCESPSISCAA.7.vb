' Sets up the integration file name field and writes fixed-width record type 8 lines to file
' number 1. The key filter limits what can be typed in the file name box. On leaving the box, the
' text is split into a directory and a file name, which are stored in the shared fields
' LocNmDiretorio, LocNmArquivo and locTxtNomeArq. GeraBaixaProcessoSeletivo writes one "81" header
' per terminated-employee row, followed by "82" detail lines. Each detail line takes a message
' from BuscaObservacao. All queries share glbSQL, and the lines are built in the shared
' LocRegistro.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.ControlChars
Imports SULibrary
Imports SUControls

Partial Public Class clrGeraTCESPSISCAA
    Inherits SUControlador





    ''' <summary>
    ''' Allows only backspace, tab, '.', digits, ':', uppercase A to Z, '\' and the lowercase codes
    ''' 97 to 120, so a drive-and-folder path can be typed.
    ''' </summary>
    Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
                Case 8, 9, 46
                Case 48 To 57
                Case 58
                Case 65 To 90
                Case 92
                Case 97 To 120
                Case Else
                    ' KeyAscii is ByRef, so setting it to zero hands the caller a null key in
                    ' place of the rejected one.
                    KeyAscii = 0
            End Select

        Catch excpt As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub txtNMArquivoIntegracao_Leave()

        Dim i As Short

        Try


            ' Both checks must pass before any parsing. An empty box leaves the stored directory
            ' and file name as they were.
            If supValidaCampo(txtNMArquivoIntegracao) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(txtNMArquivoIntegracao) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(txtNMArquivoIntegracao) = False Then Exit Sub

            ' The search ignores case and matches ".txt" anywhere in the text, so "ARQ.TXT" is
            ' left alone.
            If InStr(1, txtNMArquivoIntegracao.Text, ".txt", CompareMethod.Text) <= 0 Then
                txtNMArquivoIntegracao.Text &= ".txt"
            End If

            ' Both values are reset to a single space, so a path without any backslash does not
            ' keep the previous split.
            LocNmDiretorio = " "
            LocNmArquivo.Value = " "

            ' The loop walks backwards, and InStr from position i finds the first '\' at or after
            ' i. The first hit is therefore the last backslash. For "C:\dados\arq.txt" that is
            ' position 9, giving the directory "C:\dados\" and the file "arq.txt".
            For i = VB6Methods.Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
                If InStr(i, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                    LocNmDiretorio = Microsoft.VisualBasic.Left(txtNMArquivoIntegracao.Text, InStr(i, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                    LocNmArquivo.Value = Mid(txtNMArquivoIntegracao.Text, VB6Methods.Len6(LocNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivoIntegracao.Text))
                    Exit For
                End If
            Next

            If InStr(1, LocNmArquivo.Value, ".txt", CompareMethod.Text) <= 0 Then
                LocNmArquivo.Value &= ".txt"
            End If
            ' Fewer than five characters means there is nothing before ".txt". For example,
            ' "C:\dados\" becomes "C:\dados\.txt" above, and its file part ".txt" is only 4
            ' characters long.
            If VB6Methods.Len6(LocNmArquivo.Value) < 5 Then
                supSMsgBox("nome arquivo não informado.", vbExclamation)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If
            ' Dir6 with the Directory attribute returns an empty string when the folder part does
            ' not exist. Focus then goes back to the box.
            If VB6Methods.Dir6(LocNmDiretorio, FileAttribute.Directory) = vbNullString Then
                supSMsgBox("O caminho informado é inválido.", vbExclamation)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If
            ' locTxtNomeArq is set only after both the name check and the folder check have
            ' passed.
            locTxtNomeArq = LocNmArquivo.Value

        Catch excpt As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the most recent DS_MENSAGEM for a file code, or an empty string when no row matches
    ''' or the query fails.
    ''' </summary>
    Private Function BuscaObservacao(ByVal parCodigoArquivo As Short, ByVal parcdMatricula As Integer, ByVal parsqContrato As Short) As String

        Dim LocAux As String = ""
        Dim LocRetorno As String = ""

        ' Each listed code adds a filter on its own 'S' flag column. Any other code gets no flag
        ' filter.
        Select Case parCodigoArquivo
            Case 1
                LocAux = " AND IN_APOSENTADORIA = 'S' "
            Case 3
                LocAux = " AND IN_PENSAO = 'S' "
            Case 5
                LocAux = " AND IN_COMPLT_APOSENTADORIA = 'S' "
            Case 6
                LocAux = " AND IN_TEMPO_DETERMINADO = 'S' "
            Case 7
                LocAux = " AND IN_CONCURSO_PUBLICO = 'S' "
            Case 8
                LocAux = " AND IN_BAIXA_TEMPO_DETERMINADO = 'S' "
            Case 9
                LocAux = " AND IN_BAIXA_CONCURSO_PUBLICO = 'S' "
        End Select

        glbSQL = ""
        glbSQL &= " SELECT TOP 1 * FROM  "
        glbSQL &= " ( "
        glbSQL &= "  SELECT TOP 1 * FROM TCSP_MENSAGEMARQUIVO "
        ' A specific employee is searched only when both the registration and the contract are
        ' positive. Otherwise both halves of the UNION look up the general row (0, 0).
        If parcdMatricula > 0 And parsqContrato > 0 Then
            glbSQL &= " WHERE CD_MATRICULA = " & parcdMatricula & " AND SQ_CONTRATO = " & parsqContrato
        Else
            glbSQL &= " WHERE CD_MATRICULA = 0 AND SQ_CONTRATO = 0 "
        End If
        glbSQL &= LocAux
        glbSQL &= "  ORDER BY PKID DESC "
        ' Each half keeps its newest row. The outer query then picks the higher PKID, so a newer
        ' general message beats an older employee-specific one.
        glbSQL &= " UNION "
        glbSQL &= "  SELECT TOP 1 * FROM TCSP_MENSAGEMARQUIVO "
        glbSQL &= "  WHERE CD_MATRICULA = 0 AND SQ_CONTRATO = 0 "
        glbSQL &= LocAux
        glbSQL &= "  ORDER BY PKID DESC "
        glbSQL &= " ) AS A "
        glbSQL &= " ORDER BY A.PKID DESC "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, snpwk) = -1 Then
            If Not snpwk.EOF Then
                LocRetorno = CStr(snpwk("DS_MENSAGEM").Value)
            End If
            snpwk.Close()
        End If

        Return LocRetorno

    End Function

    ''' <summary>
    ''' Writes the records for terminations in the year typed in mskdtCompetencia to file number 1.
    ''' It neither opens nor closes that file, and it sets locGerou when something is written.
    ''' </summary>
    Private Sub GeraBaixaProcessoSeletivo()
        Dim rsWork As DAORecordset

        Dim locdsCargo As String = ""
        Dim rs As DAORecordset
        Dim locdtAdmissao As Object = Nothing
        Dim locnrPis As Object = Nothing
        Dim locnmPessoa As Object = Nothing
        Dim locObservacao As String = ""
        Dim locDTInsercao As String = ""


        ' DISTINCT covers the registration and contract as well as the cargo, so the result has
        ' one row per terminated employee, ordered by cargo.
        glbSQL = "  SELECT DISTINCT CONC_ConcursoFuncionario.cdCargo  "
        glbSQL &= "  ,FUNCIONARIO.cdMatricula "
        glbSQL &= "  ,FUNCIONARIO.sqContrato "
        glbSQL &= "  ,CONC_ConcursoFuncionario.cdNroAno  "
        glbSQL &= "  ,CONC_Concurso.cdLeiDecreto  "
        glbSQL &= "  ,CONC_Concurso.qtDiasVigencia  "
        glbSQL &= " FROM CONC_ConcursoFuncionario  "
        glbSQL &= "  ,CONC_Concurso  "
        glbSQL &= "  ,Funcionario  "
        glbSQL &= " WHERE Funcionario.dtRescisao IS NOT NULL  "
        glbSQL &= "  AND CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno  "
        glbSQL &= "  AND CONC_ConcursoFuncionario.cdTipoConcurso = 1  "
        glbSQL &= "  AND CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula  "
        glbSQL &= "  AND CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato  "
        ' Val reads the leading numeric part of the formatted text. That number is compared with
        ' the year of dtRescisao.
        glbSQL &= "  AND Year(Funcionario.dtRescisao) = " & Val(mskdtCompetencia.FormattedText)
        glbSQL &= " ORDER BY CONC_ConcursoFuncionario.cdCargo  "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, rsWork) = -1 Then

            ' BOF on a freshly opened recordset means the query returned no rows.
            If rsWork.BOF Then

                locGerou = True
                LocRegistro = "8"
                LocRegistro &= 1
                LocRegistro &= mskdtCompetencia.Text
                ' Truncating with Mid and padding with Space makes every field exactly its width.
                ' For example, a 31-character text gets 9 trailing spaces to reach 40.
                LocRegistro &= Mid("NÃO HOUVE BAIXA NESTE EXERCÍCIO", 1, 40) & Space(40 - VB6Methods.Len6(Mid("NÃO HOUVE BAIXA NESTE EXERCÍCIO", 1, 40)))

                glbSQL = "Select * "
                glbSQL &= " FROM TCSPSISInstalacao"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, modComum.snpWork) = -1 Then

                    If Not modComum.snpWork.EOF Then
                        LocRegistro &= Mid(CStr(modComum.snpWork("nmResponsavelInformacao").Value), 1, 40) & Space(40 - VB6Methods.Len6(Mid(CStr(modComum.snpWork("nmResponsavelInformacao").Value), 1, 40)))
                        LocRegistro &= Mid(CStr(modComum.snpWork("nmResponsavelGeracao").Value), 1, 40) & Space(40 - VB6Methods.Len6(Mid(CStr(modComum.snpWork("nmResponsavelGeracao").Value), 1, 40)))
                    End If

                    TiraEnter()
                    VB6FileMethods.FilePrintLine6(1, LocRegistro)
                    modComum.snpWork.Close()
                    rsWork.Close()
                End If

                ' When nothing qualifies, only this single "81" line is written.
                Exit Sub

            End If

            Do While Not rsWork.EOF

                ' "8", then "1", then the competence text as typed: this is the header line for
                ' each row of rsWork.
                locGerou = True
                LocRegistro = "8"
                LocRegistro &= 1
                LocRegistro &= mskdtCompetencia.Text
                locdsCargo = BuscaDescricao("Cargo", CStr(rsWork("cdCargo").Value), "cdCargo", "dsCargo", "")
                LocRegistro &= Mid(locdsCargo, 1, 40) & Space(40 - VB6Methods.Len6(Mid(locdsCargo, 1, 40)))
                ' The year/number field is padded with spaces up to 20 characters.
                LocRegistro &= rsWork("cdNroAno").Value & Space(20 - VB6Methods.Len6(Mid(CStr(rsWork("cdNroAno").Value), 1, 20)))

                glbSQL = "Select * "
                glbSQL &= " FROM TCSPSISInstalacao"
                ' The installation row is read again for every header. If that query fails, the
                ' method exits.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, modComum.snpWork) = -1 Then

                    If Not modComum.snpWork.EOF Then
                        LocRegistro &= Mid(CStr(modComum.snpWork("nmResponsavelInformacao").Value), 1, 40) & Space(40 - VB6Methods.Len6(Mid(CStr(modComum.snpWork("nmResponsavelInformacao").Value), 1, 40)))
                        LocRegistro &= Mid(CStr(modComum.snpWork("nmResponsavelGeracao").Value), 1, 40) & Space(40 - VB6Methods.Len6(Mid(CStr(modComum.snpWork("nmResponsavelGeracao").Value), 1, 40)))
                    End If

                    modComum.snpWork.Close()
                Else
                    Exit Sub
                End If

                ' "SIM" is followed by two 255-character fields, one from BuscaDepartamento and
                ' one from BuscaProcessoInterno. The same local variable holds each value in turn.
                LocRegistro &= "SIM"
                locDTInsercao = BuscaDepartamento(rsWork("cdMatricula").Value, rsWork("Sqcontrato").Value)
                LocRegistro &= Mid(locDTInsercao, 1, 255) & Space(255 - VB6Methods.Len6(Mid(locDTInsercao, 1, 255)))
                locDTInsercao = BuscaProcessoInterno(rsWork("cdMatricula").Value, rsWork("Sqcontrato").Value, 2)
                LocRegistro &= Mid(locDTInsercao, 1, 255) & Space(255 - VB6Methods.Len6(Mid(locDTInsercao, 1, 255)))
                TiraEnter()
                VB6FileMethods.FilePrintLine6(1, LocRegistro)

                ' The detail query lists every terminated employee in this cargo for the same year
                ' and concurso type 1.
                glbSQL = "Select CONC_ConcursoFuncionario.cdMatricula, CONC_ConcursoFuncionario.sqContrato, CONC_Concurso.dtValidade, Funcionario.dtRescisao"
                glbSQL &= " FROM CONC_ConcursoFuncionario, CONC_Concurso, Funcionario"
                glbSQL &= " WHERE"
                glbSQL &= " Funcionario.dtRescisao IS NOT NULL "
                glbSQL &= " AND CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno"
                glbSQL &= " AND CONC_ConcursoFuncionario.cdTipoConcurso = 1"
                glbSQL &= " AND CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula"
                glbSQL &= " AND CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato"
                glbSQL &= " AND CONC_ConcursoFuncionario.cdCargo = " & rsWork("cdCargo").Value
                glbSQL &= " AND CONC_Concurso.cdTipoConcurso = 1"
                glbSQL &= " AND Year(Funcionario.dtRescisao) = " & Val(mskdtCompetencia.FormattedText)
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, rs) = -1 Then

                    Do While Not rs.EOF

                        ' Detail line: "82", then the name padded to 60, the PIS padded to 11, the
                        ' admission date, a 100-character observation and the termination date.
                        LocRegistro = "8"
                        LocRegistro &= 2
                        locnmPessoa = funBuscaCampoFuncionario(rs("cdMatricula").Value, rs("Sqcontrato").Value, "nmPessoa")
                        LocRegistro &= Mid(locnmPessoa, 1, 60) & Space(60 - VB6Methods.Len6(Mid(locnmPessoa, 1, 60)))
                        locnrPis = funBuscaCampoFuncionario(rs("cdMatricula").Value, rs("Sqcontrato").Value, "nrPis")
                        LocRegistro &= Mid(locnrPis, 1, 11) & Space(11 - VB6Methods.Len6(Mid(locnrPis, 1, 11)))
                        locdtAdmissao = funBuscaCampoFuncionario(rs("cdMatricula").Value, rs("Sqcontrato").Value, "dtAdmissao")
                        ' Format6 with "dd/mm/yyyy" produces a 10-character date.
                        LocRegistro &= VB6Methods.Format6(locdtAdmissao, "dd/mm/yyyy", 0, 0)
                        ' Code 8 makes BuscaObservacao filter on IN_BAIXA_TEMPO_DETERMINADO. An
                        ' empty result is written as 100 spaces.
                        locObservacao = BuscaObservacao(8, rs("cdMatricula").Value, rs("Sqcontrato").Value)
                        If locObservacao <> "" Then
                            LocRegistro &= Mid(locObservacao, 1, 100) & Space(100 - VB6Methods.Len6(Mid(locObservacao, 1, 100)))
                        Else
                            LocRegistro &= Space(100)
                        End If
                        LocRegistro &= VB6Methods.Format6(rs("dtRescisao").Value, "dd/mm/yyyy", 0, 0)

                        TiraEnter()
                        VB6FileMethods.FilePrintLine6(1, LocRegistro)


                        ' Without MoveNext the inner loop would keep writing the same employee and
                        ' never end.
                        rs.MoveNext()

                    Loop

                    rs.Close()

                Else
                    Exit Sub
                End If


                ' Moves to the next header row. The detail recordset for the previous row was
                ' closed just above.
                rsWork.MoveNext()
            Loop

            rsWork.Close()

        End If

    End Sub

  
End Class
