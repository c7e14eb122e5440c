' Imports employee tax-exemption process history from a fixed-width text file and includes helpers
' for external entities and people. The import reads input file 1 one line at a time and checks it
' against Funcionario and the administrative/judicial process registry. Each valid line is saved
' through clsHistFuncionarioProcessoBLL, and each rejected line is written to error report file 2.
' The helpers find an external entity by CNPJ, find a person code by CPF, and insert a new
' external entity, returning the ID read back after the insert.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrConversaoDados
    Inherits SUControlador

    ''' <summary>
    ''' Each line is fixed-width: columns 1-7 are the registration number, 8-9 the contract
    ''' sequence, 10-17 and 18-25 the start and end dates as ddmmyyyy, 26-45 the IRRF process number
    ''' and 46-65 the INSS process number. Formatting a date with "00/00/0000" inserts the slashes,
    ''' so 15032020 becomes 15/03/2020 before IsDate6 and DateValue read it.
    ''' </summary>
    Private Sub ConverteHistoricoFuncionarioProcesso()
        Dim clsHistFuncionarioProcesso As clsHistFuncionarioProcessoBLL
        Dim rsFuncionario As DAORecordset
        Dim datProcesso As Date
        Dim sequencia As Integer
        Dim LinguaToken

        clsHistFuncionarioProcesso = New clsHistFuncionarioProcessoBLL

        ' The input file name is fixed, and the folder is the entry selected in dirArquivo.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\hisfunpr.fpg"

        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' Output mode truncates any earlier report, so after this run the report holds only this
        ' run's rejections.
        FileOpen6(2, LocPathDataBase & "ErrHFuPr.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)


        ' An empty input skips straight to cleanup; both files are still closed and the empty
        ' report triggers no message.
        If FileLen(locArquivotxt) <= 0 Then
            GoTo EndConverte
        End If

        ' Answering No keeps existing rows, and the duplicate checks below then decide line by
        ' line. If the delete fails the routine exits.
        If supFMsgBox("Exclui Cadastro de Processo de Isenção IRRF e INSS do Funcionário?", vbQuestion + vbYesNo, 0) = vbYes Then

            glbSQL = "DELETE FROM HistoricoFuncionarioProcesso"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, _
                                      glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' A rejected line writes one report line and jumps to EndDo, so one bad line never stops
        ' the rest of the file.
        Do While Not EOF6(1)
            ' Yields to the UI so txtSequencia can repaint during a long import.
            DoEvents6()
            ' Counts input lines from 1; the count appears in every report message to locate the
            ' offending line.
            sequencia += 1
            txtSequencia.Text = sequencia
            LinguaToken = FileLineInput6(1)
            clsHistFuncionarioProcesso.Limpa()

            glbSQL = "Select * from Funcionario"
            ' Val turns the substring into a number before it goes into the SQL, so "0001234" is
            ' sent as 1234.
            glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(LinguaToken, 1, 7))
            glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(LinguaToken, 8, 2))

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                                      glbPlataforma, rsFuncionario) Then
                Exit Sub
            End If

            If rsFuncionario.EOF = True Then
                FilePrintLine6(2, "Matrícula não Cadastrada = " & Format6(Mid(LinguaToken, 1, 7), "0000000", 0, 0) & "/" & _
                                               Mid(LinguaToken, 8, 2) & " seq. = " & sequencia)
                ' The recordset is only an existence check, so it is closed on both paths.
                rsFuncionario.Close()
                GoTo EndDo
            End If

            rsFuncionario.Close()

            ' Both dates are mandatory; an unparseable start or end date rejects the line.
            If IsDate6(Format6(Mid(LinguaToken, 10, 8), "00/00/0000", 0, 0)) = True Then
                clsHistFuncionarioProcesso.dtInicioProcesso = Format6(DateValue(Format6(Mid(LinguaToken, 10, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0)
            Else
                FilePrintLine6(2, "Erro - Seq. = " & sequencia & _
                               "  Data Início Processo, campo obrigatório.")
                GoTo EndDo
            End If

            If IsDate6(Format6(Mid(LinguaToken, 18, 8), "00/00/0000", 0, 0)) = True Then
                clsHistFuncionarioProcesso.dtTerminoProcesso = Format6(DateValue(Format6(Mid(LinguaToken, 18, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0)
            Else
                FilePrintLine6(2, "Erro - Seq. = " & sequencia & _
                               "  Data Término Processo, campo obrigatório.")
                GoTo EndDo
            End If

            ' Reset for every line, so the flag stays False when the registration number is not
            ' positive and the lookup is skipped.
            clsHistFuncionarioProcesso.ExisteRegistro = False

            If Val(Mid(LinguaToken, 1, 7)) > 0 Then

                ' When this lookup returns True, the period check below is skipped, so that line
                ' is not rejected as overlapping.
                clsHistFuncionarioProcesso.ExisteRegistro = _
                                clsHistFuncionarioProcesso.ObtemInicioTerminoProcesso( _
                                                                               Val(Mid(LinguaToken, 1, 7)), _
                                                                               Val(Mid(LinguaToken, 8, 2)), _
                                                                               Format6(DateValue(Format6(Mid(LinguaToken, 10, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0), _
                                                                               Format6(DateValue(Format6(Mid(LinguaToken, 18, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0), _
                                                                               False)

            End If

            If clsHistFuncionarioProcesso.ExisteRegistro = False Then

                ' If ObtemPorPeriodo finds a record for the same employee and period, the line is
                ' rejected.
                If clsHistFuncionarioProcesso.ObtemPorPeriodo( _
                    Val(Mid(LinguaToken, 1, 7)), _
                    Val(Mid(LinguaToken, 8, 2)), _
                    Format6(DateValue(Format6(Mid(LinguaToken, 10, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0), _
                    Format6(DateValue(Format6(Mid(LinguaToken, 18, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0), _
                    False) = True Then
                    FilePrintLine6(2, "Erro - Seq. = " & sequencia & " - Já existe movimento para período do processo " & _
                                  Format6(DateValue(Format6(Mid(LinguaToken, 10, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0) & _
                                  " a " & Format6(DateValue(Format6(Mid(LinguaToken, 18, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0) & _
                                  " - Matrícula " & _
                                  Format6(Mid(LinguaToken, 1, 7), "0000000", 0, 0) & "/" & _
                                  Mid(LinguaToken, 8, 2))
                    GoTo EndDo
                End If
            End If

            ' Registration and contract must both be positive. These checks come after the
            ' lookups, which have already run with the raw values.
            If Val(Mid(LinguaToken, 1, 7)) > 0 Then
                clsHistFuncionarioProcesso.cdMatricula = Val(Mid(LinguaToken, 1, 7))
            Else
                FilePrintLine6(2, "Matrícula inválida = " & Format6(Mid(LinguaToken, 1, 7), "0000000", 0, 0) & "/" & _
                                                 Mid(LinguaToken, 8, 2) & " seq. = " & sequencia)
                GoTo EndDo
            End If

            If Val(Mid(LinguaToken, 8, 2)) > 0 Then
                clsHistFuncionarioProcesso.Sqcontrato = Val(Mid(LinguaToken, 8, 2))
            Else
                FilePrintLine6(2, "Sequência contrato inválido = " & Format6(Mid(LinguaToken, 1, 7), "0000000", 0, 0) & "/" & _
                                                 Mid(LinguaToken, 8, 2) & " seq. = " & sequencia)
                GoTo EndDo
            End If

            ' At least one of the two process-number columns must be filled; both may be.
            If Trim(Mid(LinguaToken, 26, 20)) = "" And Trim(Mid(LinguaToken, 46, 20)) = "" Then
                FilePrintLine6(2, "Erro - Seq. = " & sequencia & " Número do Processo IRRF ou INSS deve ser informado, campo obrigatório. ")
                GoTo EndDo
            End If

            If Trim(Mid(LinguaToken, 26, 20)) <> "" Then
                ' The text process number is replaced by the lookup result; "0" means the process
                ' is not registered.
                clsHistFuncionarioProcesso.nrProcessoIRRF = clsHistFuncionarioProcesso.BuscaIdProcessoAdmJud(Trim(Mid(LinguaToken, 26, 20)))
                If clsHistFuncionarioProcesso.nrProcessoIRRF = "0" Then
                    FilePrintLine6(2, "Erro - Seq. = " & sequencia & " Número do Processo IRRF não cadastrado. ")
                    GoTo EndDo
                End If
                ' The decision date is taken from the IRRF process. When both processes are given,
                ' the INSS lookup below overwrites it, and the date checks then use the INSS
                ' decision date.
                datProcesso = clsHistFuncionarioProcesso.BuscadtDecisaoProcessoAdmJud( _
                                CInt(clsHistFuncionarioProcesso.nrProcessoIRRF))
            End If

            If Trim(Mid(LinguaToken, 46, 20)) <> "" Then
                clsHistFuncionarioProcesso.nrProcessoINSS = clsHistFuncionarioProcesso.BuscaIdProcessoAdmJud(Trim(Mid(LinguaToken, 46, 20)))

                If clsHistFuncionarioProcesso.nrProcessoINSS = "0" Then
                    FilePrintLine6(2, "Erro - Seq. = " & sequencia & " Número do Processo INSS não cadastrado. ")
                    GoTo EndDo
                End If
                datProcesso = clsHistFuncionarioProcesso.BuscadtDecisaoProcessoAdmJud( _
                                CInt(clsHistFuncionarioProcesso.nrProcessoINSS))
            End If

            ' Comparing "yyyy/mm" strings orders by month only, and string order equals date
            ' order. With a decision on 20/03/2020, a start of 05/03/2020 gives "2020/03", which
            ' passes, while 28/02/2020 gives "2020/02", which fails.
            If Format6(DateValue(Format6(Mid(LinguaToken, 10, 8), "00/00/0000", 0, 0)), "yyyy/mm", 0, 0) < _
                                        Format6(datProcesso, "YYYY/MM", 0, 0) Then
                FilePrintLine6(2, "Erro - Seq. = " & sequencia & " Data de Início = " & _
                                          Format6(DateValue(Format6(Mid(LinguaToken, 10, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0) & _
                                          " não pode ser menor que data de decisão = " & _
                                          Format6(datProcesso, "DD/MM/YYYY", 0, 0))
                GoTo EndDo
            End If

            If Format6(DateValue(Format6(Mid(LinguaToken, 18, 8), "00/00/0000", 0, 0)), "YYYY/MM", 0, 0) < _
                                        Format6(datProcesso, "YYYY/MM", 0, 0) Then
                FilePrintLine6(2, "Erro - Seq. = " & sequencia & " Data de Término = " & _
                                          Format6(DateValue(Format6(Mid(LinguaToken, 18, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0) & _
                                          " não pode ser menor que data de decisão = " & _
                                          Format6(datProcesso, "DD/MM/YYYY", 0, 0))
                GoTo EndDo
            End If
            ' Reached only when every check above has passed.
            clsHistFuncionarioProcesso.Grava()
EndDo:
        Loop
' Reached both after the loop and from the empty-file shortcut.
EndConverte:
        FileClose6(1)
        FileClose6(2)

        clsHistFuncionarioProcesso = Nothing

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' A non-empty report means at least one line was rejected, so the user is warned and the
        ' report is opened.
        If FileLen(LocPathDataBase & "ErrHFuPr.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrHFuPr.Rel.", 16)
            supVisualizacaoRelatorio(True, "ErrHFuPr.Rel")
        End If

        MostraMensagemTempoExecucao()

    End Sub

    ''' <summary>
    ''' Uses tpInscricao 1, the same value InsereEntidadeExterna writes. Val reads only leading
    ''' digits, so the CNPJ must be digits only. A successful load returns the container even with
    ''' no rows, so callers must check EOF; a failed load returns Nothing.
    ''' </summary>
    Private Function ObtemEntidadeExterna(ByVal pCNPJ As String) As clsContainer
        Dim strSQL As String
        Dim objContainer As clsContainer

        strSQL = ""

        objContainer = New clsContainer

        ObtemEntidadeExterna = Nothing

        strSQL = strSQL & "SELECT ID"
        strSQL = strSQL & "  FROM EntidadeExterna"
        strSQL = strSQL & " WHERE tpInscricao = 1 "
        strSQL = strSQL & "   AND nrInscricao = " & Val(pCNPJ)

        If objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = True Then
            ObtemEntidadeExterna = objContainer
        End If

    End Function

    ''' <summary>
    ''' Returns 0 when the query fails or no person has the numeric CPF; otherwise it returns
    ''' cdPessoa from the first row.
    ''' </summary>
    Private Function ObtemCodigoPessoa(ByVal pCPF As String) As Integer
        Dim strSQL As String
        Dim objContainer As clsContainer

        strSQL = ""

        objContainer = New clsContainer

        ObtemCodigoPessoa = 0

        strSQL = strSQL & "SELECT cdPessoa"
        strSQL = strSQL & "  FROM Pessoa"
        strSQL = strSQL & " WHERE nrCPF = " & Val(pCPF)

        If objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = True Then
            If objContainer.EOF = False Then
                ObtemCodigoPessoa = objContainer.Fields("cdPessoa").AsInteger
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the ID read back after the insert, or 0 when the insert fails or nothing is read
    ''' back. cdPessoa and cdLogradouro are always written as 0.
    ''' </summary>
    Private Function InsereEntidadeExterna(ByVal pnmRazaoSocial As String,
                                           ByVal pnrCNPJ As Double,
                                           ByVal pdsEndereco As String,
                                           ByVal pnrEndereco As String,
                                           ByVal pnmBairro As String,
                                           ByVal pnrCep As Integer,
                                           ByVal pcdMunicipio As Integer,
                                           ByVal pcdUF As Integer,
                                           ByVal pcdPais As Integer) As Integer
        Dim strSQL As String
        Dim objContainer As clsContainer
        Dim objBLLBairro As clsBairroBLL

        strSQL = "INSERT INTO EntidadeExterna (cdEntidade, nmEntidade, naEntidade, tpInscricao, nrInscricao,"

        objContainer = New clsContainer

        objBLLBairro = New clsBairroBLL

        InsereEntidadeExterna = 0

        strSQL = strSQL & "                    dsEndereco, nrEndereco, cdBairro, cdCep, cdMunicipio, cdUF, cdPais, cdPessoa, cdLogradouro)"
        ' cdEntidade is computed inside the INSERT: with a highest existing code of 41 the new row
        ' gets 42, and an empty table gets 1 through COALESCE.
        strSQL = strSQL & " VALUES ((SELECT COALESCE(MAX(cdEntidade),0) + 1  as cdEntidade FROM EntidadeExterna)"
        ' The name is cut to 45 characters for nmEntidade and 27 for naEntidade. Quotes are
        ' doubled in every text value, so D'Avila is written as D''Avila.
        strSQL = strSQL & ",'" & Replace(Left6(pnmRazaoSocial, 45), "'", "''") & "'"
        strSQL = strSQL & ",'" & Replace(Left6(pnmRazaoSocial, 27), "'", "''") & "'"
        strSQL = strSQL & ",1"
        ' tpInscricao is fixed at 1 and the CNPJ is stored as a number, matching the lookup in
        ' ObtemEntidadeExterna.
        strSQL = strSQL & "," & pnrCNPJ
        strSQL = strSQL & ",'" & Replace(pdsEndereco, "'", "''") & "'"
        strSQL = strSQL & ",'" & Replace(pnrEndereco, "'", "''") & "'"

        ' The neighbourhood code comes from the clsBairroBLL lookup by country, state,
        ' municipality and neighbourhood name.
        strSQL = strSQL & "," & objBLLBairro.ObtemCodigoBairro(pcdPais, pcdUF, pcdMunicipio, pnmBairro)

        strSQL = strSQL & "," & pnrCep
        strSQL = strSQL & "," & pcdMunicipio
        strSQL = strSQL & "," & pcdUF
        strSQL = strSQL & "," & pcdPais
        strSQL = strSQL & ", 0"
        strSQL = strSQL & ", 0"
        strSQL = strSQL & ")"

        If supExecutaSQL(strSQL,
                         512,
                         glbDatabaseEmpresaODBC) = True Then

            ' @@IDENTITY returns the last identity value generated; that is the ID column, not the
            ' computed cdEntidade.
            strSQL = "SELECT @@IDENTITY AS ID"

            objContainer.LoadFromSQL(strSQL, _
                                     glbDatabaseEmpresaODBC, 0, False)

            If objContainer.EOF = False Then
                InsereEntidadeExterna = objContainer.FieldByName("ID").AsInteger
            End If

        End If

    End Function

End Class
