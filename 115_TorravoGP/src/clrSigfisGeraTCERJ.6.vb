' Exports employee records into two spreadsheet sheets for a municipal report, along with the
' screen handlers around that export. mskNivel_Leave validates a level code.
' sbbButtonBar_OutrosEventos routes toolbar commands. txtnmArquivo_ButtonClick picks the output
' path and splits it into the shared glfNmDir and glfNmArquivo. GeraPlanilha_A6 and
' GeraPlanilha_A7 each start at the current row of the shared snpFuncionario recordset and move it
' to EOF. They write one sheet row per qualifying employee from data row 7 and end with a footer,
' so the recordset has to be repositioned before a second generator can see any rows.
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrSigfisGeraTCERJ
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' File dialog that txtnmArquivo_ButtonClick configures and opens to choose where the generated
    ''' spreadsheet is saved.
    ''' </summary>
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    '####################################################
    'Função/Sub      :mskNivel_Leave
    'Parametros      :
    'Data de Criação:26/03/2008
    'Observações     :Função que roda ao perder o foco do Campo mskNivel
    '                 Busca o nome do Nível e carrega no campo mskNivel.Description
    '####################################################
    Public Sub mskNivel_Leave()

        Try

            'Checa o campo
            If Not supValidaCampo(mskNivel) Then Exit Sub

            'Se o campo nível não for preenchido então exit sub
            If Not supCampoPreenchido(mskNivel) Then Exit Sub

            ' Val turns a non-numeric level into 0, and the level is searched within the
            ' organogram typed in mskcdOrganograma.
            mskNivel.Description = ProcuraNivel(mskcdOrganograma.Text, Val(mskNivel.Text))
            ' An empty description means the level was not found for that organogram, so focus is
            ' sent back to the field instead of accepting it.
            If mskNivel.Description = "" Then
                supSMsgBox("Nível Inválido.", vbExclamation)
                supVoltaCampo(mskNivel)
            End If

        Catch ex As Exception
            ' Errors are reported through the legacy Err object rather than ex, as in every
            ' handler here.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '####################################################
    'Função/Sub      :sbbButtonBar_OutrosEventos
    'Parametros      :parEvento
    'Data de Criação: 26/03/2008
    '####################################################
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try
            ' Toolbar buttons arrive as plain names; a name other than these two is ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    sbbButtonBar_Grava()
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtnmArquivo_ButtonClick()

        Try

            ' Lets pending UI messages run before the modal dialog opens.
            DoEvents6()

            ' The suggested name "Planilha" plus the spreadsheet extension is also used as the
            ' first filter pattern. With extension .xls, for example, the filter reads "Arquivos
            ' SIGFIS(Planilha.xls)|Planilha.xls".
            glfNmArquivo = "Planilha" & glfExtensaoPlanilha

            cmdAchaArquivo.Filter = "Arquivos SIGFIS(" & glfNmArquivo & ")|" & glfNmArquivo & "|Todos Arquivos (*.*)|*.*"

            cmdAchaArquivo.FilterIndex = 1

            cmdAchaArquivo.DefaultExt = glfExtensaoPlanilha

            ' Reopens the folder chosen last time, falling back to the process's current directory
            ' on first use.
            cmdAchaArquivo.InitDir = If(glfNmDir <> "", glfNmDir, CurDir6(""))

            cmdAchaArquivo.FileName = ""

            cmdAchaArquivo.DialogTitle = "Salvar Como"

            cmdAchaArquivo.Action = 2

            ' The chosen path is copied only when the dialog call leaves Err.Number at zero.
            If Err.Number = 0 Then

                txtnmArquivo.Text = cmdAchaArquivo.FileName

                glfNmDir = " "
                glfNmArquivo = " "

                ' Scans from the last character backwards; the first position whose InStr search
                ' finds a backslash at or after it is the last backslash. For C:\Dados\a.xls that
                ' is position 9, giving directory C:\Dados\ and file a.xls.
                For iPosicaoNomeArquivo As Short = Len6(txtnmArquivo.Text) To 1 Step -1

                    If InStr(iPosicaoNomeArquivo, txtnmArquivo.Text, "\", CompareMethod.Text) > 0 Then

                        glfNmDir = Mid(txtnmArquivo.Text, 1, InStr(iPosicaoNomeArquivo, txtnmArquivo.Text, "\", CompareMethod.Text))

                        glfNmArquivo = Mid(txtnmArquivo.Text, Len6(glfNmDir) + 1, Len6(txtnmArquivo.Text))

                        Exit For

                    End If

                Next iPosicaoNomeArquivo

                If glfNmArquivo = "" Then glfNmArquivo = txtnmArquivo.Text

            End If

            ' Returns focus to the file name field whether or not a file was chosen.
            Call supVoltaCampo(txtnmArquivo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Fills the A6 sheet with role changes. Each employee with a role history inside the period
    ''' gets one row: name, registration/contract, CPF, previous role, new role, change date,
    ''' modality and legal act. Only the first history row returned per employee is printed.
    ''' </summary>
    Private Sub GeraPlanilha_A6()
        Try
            ' Header cells sit on row 5; data rows start at 7, and the final "no data" test
            ' compares against that same value.
            Const iComecoLinhaGeral As Short = 7
            Dim iLinha As Short = iComecoLinhaGeral

            supXLSSelecionaPlanilha("Planilha A6")
            supXLSImprimeCelula(("Prefeitura Municipal"), 5, 1, "C", 10)
            supXLSImprimeCelula(BuscaNomeMunicipio(), 5, 4, "C", 10)

            Dim RegistroAtual As Integer = 0
            Do Until snpFuncionario.EOF
                ' Cancelling stops at the next employee, leaving the rows written so far and no
                ' footer.
                If glfCancelaProcesso Then Exit Sub

                DoEvents6()
                RegistroAtual += 1
                ' Progress text such as "3 de 40" uses the position counter against the
                ' recordset's RecordCount.
                pnlAviso.Caption = "Aguarde gerando arquivo... " & RegistroAtual & " de " & snpFuncionario.RecordCount
                Dim rsHist As DAORecordset
                ' mskdtDe and mskDtAte hold month/year, so "01/" is prefixed to form the first day
                ' of each month, then reformatted to mm/dd/yyyy for the SQL literal. Changes dated
                ' after the first day of the end month therefore fall outside the range.
                If Not supCreateRecordset(String.Format("SELECT 
                    	C.nmCargo
                    	,H.dtHistorico
                    	,H.cdMotivo
                    FROM HistoricoCargo H, CARGO C
                    WHERE H.CdMatricula = {0}
                    	AND H.sqContrato = {1}
                    	AND C.CdCargo = H.CdCargo
                    	AND H.dthistorico >= '{2}'
                    	AND H.dthistorico <= '{3}'", _
                    snpFuncionario("cdMatricula").Value, _
                    snpFuncionario("Sqcontrato").Value, _
                    Format6(String.Format("01/{0}", mskdtDe.FormattedText), "mm/dd/yyyy"), _
                    Format6(String.Format("01/{0}", mskDtAte.FormattedText), "mm/dd/yyyy")), _
                    0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rsHist) Then
                    ' A failed query aborts the whole sheet, without footer or message beyond what
                    ' supCreateRecordset does.
                    Exit Sub
                End If

                Try
                    ' Employees with no change in the period are skipped. MoveNext must be called
                    ' here because Continue bypasses the one at the loop's end; the Finally still
                    ' closes rsHist.
                    If rsHist.EOF Then
                        snpFuncionario.MoveNext()
                        Continue Do
                    End If

                    supXLSImprimeCelula(snpFuncionario("NmPessoa"), iLinha, 1, "E", 8)
                    ' Registration is masked as digits with a check digit, then "/" and the
                    ' contract sequence.
                    supXLSImprimeCelula(Format6(snpFuncionario("cdMatricula").Value, "  #######-#") & "/" & snpFuncionario("Sqcontrato").Value, iLinha, 2, "D", 8)
                    supXLSImprimeCelula(Format6(snpFuncionario("nrCPF").Value, "000\.000\.000-00"), iLinha, 3, "C", 8)

                    Dim rsAtualCargo As DAORecordset
                    ' Looks up a role from history rows dated before the printed change, used as
                    ' the previous-role column; if none exists, column 4 stays blank.
                    If Not supCreateRecordset(String.Format("SELECT TOP 1 
                    	    cargo.nmcargo
                    	    ,*
                        FROM HistoricoCargo, CARGO
                        WHERE cdMatricula = {0}
                        	AND sqContrato = {1}
                        	AND CARGO.cdCargo = HistoricoCargo.cdCargo
                    	AND dthistorico < '{2}'",
                        snpFuncionario("cdMatricula").Value,
                        snpFuncionario("Sqcontrato").Value,
                        Format6(rsHist("DtHistorico").Value, "mm/dd/yyyy")), _
                        0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rsAtualCargo) Then
                        Exit Sub
                    End If

                    Try
                        If Not rsAtualCargo.EOF Then supXLSImprimeCelula(rsAtualCargo("nmCargo"), iLinha, 4, "E", 8)
                    Finally
                        rsAtualCargo.Close()
                    End Try


                    supXLSImprimeCelula(rsHist("nmCargo"), iLinha, 5, "E", 8)
                    supXLSImprimeCelula(Format6(rsHist("DtHistorico").Value, "mm/dd/yyyy"), iLinha, 6, "C", 8)
                    Dim rsModalidade As DAORecordset
                    ' Translates the history's motive code through the Sigfis mapping table into a
                    ' modality description for column 7.
                    If Not supCreateRecordset(String.Format("SELECT SE.dsModalidade
                        FROM SigfisMotivoModalidadeDePara SP
                        INNER JOIN SigfisModalidadeEnquadramento SE
                    	    ON SE.cdModalidade = SP.cdMotivo
                    		AND SP.cdModalidade = {0}", rsHist("CdMotivo").Value), _
                        0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rsModalidade) Then
                        Exit Sub
                    End If

                    Try
                        If Not rsModalidade.EOF Then supXLSImprimeCelula(rsModalidade("dsModalidade"), iLinha, 7, "E", 8)
                    Finally
                        rsModalidade.Close()
                    End Try

                    Dim rsMovimentoAtoLegal As DAORecordset
                    ' The legal act is a movement of type 3 whose validity starts exactly on the
                    ' change date; no match leaves column 8 empty.
                    If Not supCreateRecordset(String.Format("SELECT dsMovimentoAtoLegal
                        FROM MOVIMENTOATOLEGAL
                        WHERE cdMatricula = {0}
                    	    AND SqContrato = {1}
                    	    AND cdTipoMovimentoAto = 3
                    	    AND DtInicioValidade = '{2}'",
                        snpFuncionario("cdMatricula").Value,
                        snpFuncionario("Sqcontrato").Value,
                        Format6(rsHist("DtHistorico").Value, "mm/dd/yyyy")), _
                        0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rsMovimentoAtoLegal) Then
                        Exit Sub
                    End If

                    Try
                        If Not rsMovimentoAtoLegal.EOF Then
                            supXLSImprimeCelula(rsMovimentoAtoLegal("dsMovimentoAtoLegal"), iLinha, 8, "C", 8)
                        End If
                    Finally
                        rsMovimentoAtoLegal.Close()
                    End Try
                    ' Advances to the next row and inserts a sheet row there, pushing the footer
                    ' area of the template down as data grows.
                    iLinha += 1
                    supXLSInsereLinha(iLinha)
                Finally
                    rsHist.Close()
                End Try
                snpFuncionario.MoveNext()
            Loop

            ' The row counter still at its starting value means no employee produced a row.
            If iLinha = 7 Then supSMsgBox("Não foram encontrados dados para Geração.", vbExclamation)

            ' The responsible person is looked up with process code 6 and written three rows below
            ' the last data row, beside today's date.
            glbRetorno = modComum.BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel", "")
            supXLSImprimeCelula(glbRetorno, iLinha + 3, 1, "C", 8)
            supXLSImprimeCelula(Format6(Now, "dd/mm/yyyy"), iLinha + 3, 8, "C", 8)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Fills the A7 sheet with assignments between the municipality and outside entities. Employees
    ''' whose employment overlaps the period and whose first assignment record overlaps it too get
    ''' one row with personal data, role, admission, contract situation, assignment start, legal
    ''' act, payment flag and the two entities.
    ''' </summary>
    Private Sub GeraPlanilha_A7()
        Try
            Const iComecoLinhaGeral As Short = 7
            Dim iLinha As Short = iComecoLinhaGeral

            supXLSSelecionaPlanilha("Planilha A7")

            supXLSImprimeCelula(("Prefeitura Municipal"), 4, 2, "", 10)
            supXLSImprimeCelula(BuscaNomeMunicipio(), 4, 6, "", 10)

            Dim RegistroAtual As Integer = 0
            Do Until snpFuncionario.EOF
                If glfCancelaProcesso Then Exit Sub

                DoEvents6()
                RegistroAtual += 1
                pnlAviso.Caption = "Aguarde gerando arquivo... " & RegistroAtual & " de " & snpFuncionario.RecordCount
                ' Dates are compared as yyyymm strings, so only year and month matter; fixed width
                ' keeps string order equal to date order. Someone admitted after the end month is
                ' skipped.
                If Format6(snpFuncionario("dtAdmissao").Value, "yyyymm") > Format6(mskDtAte.FormattedText, "yyyymm") Then
                    snpFuncionario.MoveNext()
                    Continue Do
                End If

                ' A null termination date means an active contract, which always passes this
                ' filter; contracts ended before the start month are skipped.
                If Not IsNull(snpFuncionario("dtRescisao").Value) Then
                    If Format6(snpFuncionario("dtRescisao").Value, "yyyymm") < Format6(mskdtDe.FormattedText, "yyyymm") Then
                        snpFuncionario.MoveNext()
                        Continue Do
                    End If
                End If
                Dim rsCedencia As DAORecordset
                ' Unlike the other queries, a failure here does not abort: the employee is simply
                ' skipped through the MoveNext at the loop end.
                If supCreateRecordset(String.Format("SELECT *
                    FROM HISTORICOCEDENCIA
                    WHERE CdMatricula = {0}
                    	AND SqContrato = {1}",
                    snpFuncionario("cdMatricula").Value,
                    snpFuncionario("Sqcontrato").Value), _
                    0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rsCedencia) <> 0 Then
                    Try
                        ' Only the first assignment record is examined, and it must overlap the
                        ' period by month; a Continue here still closes rsCedencia in the Finally.
                        If Not rsCedencia.EOF Then
                            If Format6(rsCedencia("dtInicio").Value, "yyyymm") > Format6(mskDtAte.FormattedText, "yyyymm") Then
                                snpFuncionario.MoveNext()
                                Continue Do
                            End If

                            If Format6(rsCedencia("dtFim").Value, "yyyymm") < Format6(mskdtDe.FormattedText, "yyyymm") Then
                                snpFuncionario.MoveNext()
                                Continue Do
                            End If

                            supXLSImprimeCelula(snpFuncionario("NmPessoa"), iLinha, 1, "E", 8)
                            supXLSImprimeCelula(Format6(snpFuncionario("cdMatricula").Value, "  #######-#") & "/" & snpFuncionario("Sqcontrato").Value, iLinha, 3, "D", 8)
                            supXLSImprimeCelula(Format6(snpFuncionario("nrCPF").Value, "000\.000\.000-00"), iLinha, 4, "C", 8)

                            glbRetorno = modComum.BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dscargo", "")
                            supXLSImprimeCelula((glbRetorno), iLinha, 5, "E", 8)
                            supXLSImprimeCelula(Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy"), iLinha, 6, "C", 8)
                            ' The contract situation code is converted to the report's own
                            ' situation text by BuscaSituacaoContratoTCE.
                            glbRetorno = BuscaSituacaoContratoTCE(snpFuncionario("cdSituacaoContrato").Value)
                            supXLSImprimeCelula(glbRetorno, iLinha, 7, "C", 8)
                            supXLSImprimeCelula(Format6(rsCedencia("dtInicio").Value, "dd/mm/yyyy"), iLinha, 8, "C", 8)
                            Dim rsMovimentoAtoLegal As DAORecordset
                            ' The legal act is a movement of type 5 whose validity starts on the
                            ' assignment start date.
                            If Not supCreateRecordset(String.Format("SELECT dsMovimentoAtoLegal
                                FROM MOVIMENTOATOLEGAL
                                WHERE cdMatricula = {0}
                                	AND SqContrato = {1}
                                	AND cdTipoMovimentoAto = 5
                                	AND DtInicioValidade = '{2}'",
                                snpFuncionario("cdMatricula").Value,
                                snpFuncionario("Sqcontrato").Value,
                                Format6(rsCedencia("dtInicio").Value, "mm/dd/yyyy")), _
                                0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rsMovimentoAtoLegal) Then
                                Exit Sub
                            End If
                            Try
                                If Not rsMovimentoAtoLegal.EOF Then
                                    supXLSImprimeCelula(rsMovimentoAtoLegal("dsMovimentoAtoLegal"), iLinha, 9, "C", 8)
                                End If
                            Finally
                                rsMovimentoAtoLegal.Close()
                            End Try

                            ' An Inpagamento value of 0 is printed as "Sim"; any other value
                            ' prints "Não".
                            supXLSImprimeCelula(If(rsCedencia("Inpagamento").Value = 0, "Sim", "Não"), iLinha, 10, "C", 8)
                            glbRetorno = modComum.BuscaDescricao("EntidadeExterna", rsCedencia("cdEntidade").Value, "cdEntidade", "nmEntidade", "")
                            ' An incedido value of 0 puts the municipality in column 11 and the
                            ' outside entity in column 12; any other value swaps them.
                            If rsCedencia("incedido").Value = 0 Then
                                supXLSImprimeCelula("Prefeitura Municipal", iLinha, 11, "E", 8)
                                supXLSImprimeCelula((glbRetorno), iLinha, 12, "E", 8)
                            Else
                                supXLSImprimeCelula((glbRetorno), iLinha, 11, "E", 8)
                                supXLSImprimeCelula("Prefeitura Municipal", iLinha, 12, "E", 8)
                            End If

                            iLinha += 1
                            supXLSInsereLinha(iLinha)
                        End If
                    Finally
                        rsCedencia.Close()
                    End Try
                End If
                snpFuncionario.MoveNext()


            Loop

            If iLinha = 7 Then supSMsgBox("Não foram encontrados dados para Geração.", vbExclamation)

            ' Footer uses the same responsible lookup as A6 but writes to columns 2 and 12 of this
            ' sheet's layout.
            glbRetorno = modComum.BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel", "")
            supXLSImprimeCelula(glbRetorno, iLinha + 3, 2, "E", 8)

            supXLSImprimeCelula(Format6(Now, "dd/mm/yyyy"), iLinha + 3, 12, "C", 8)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
