' Fills the "Planilha A2" spreadsheet sheet with one row per employee taken from snpFuncionario,
' and handles the form events that choose the sheet, the output file path and the lotação level.
' SelecionaFuncionarios builds the employee query and opens snpFuncionario. It also sets
' glfTamanhoMascara, which GeraPlanilha_A2 later uses to cut lotação codes, so it has to run
' first. GeraPlanilha_A2 checks glfCancelaProcesso on every pass; cmdCancelaProcesso_Click sets
' that flag. VerificaInstalacaoDePara reports whether every contract situation and admission type
' has an entry in its Sigfis De-Para table. glbRetorno serves as scratch storage for lookups
' throughout.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports Torravo.GP.modSELECAO
Imports SUTabControl

Partial Public Class clrSigfisGeraTCERJ : Inherits SUControlador
    
#Region " Funções Locais "

    ''' <summary>
    ''' Lotação level. SelecionaFuncionarios passes its text to Monta_Lotacao to get
    ''' glfTamanhoMascara, so this level decides how much of each lotação code reaches column 4 of
    ''' the sheet.
    ''' </summary>
    Public WithEvents mskNivel As ISUMask

#End Region

#Region " Funções "
    ''' <summary>
    ''' Reads snpFuncionario from its current position to EOF without rewinding, so the recordset
    ''' must be freshly opened by SelecionaFuncionarios.
    ''' </summary>
    Private Sub GeraPlanilha_A2()
        Dim snp As DAORecordset

        Try

            ' Header cells on row 4: the fixed label in column 2 and the municipality name in
            ' column 5.
            supXLSSelecionaPlanilha("Planilha A2")
            supXLSImprimeCelula("Prefeitura Municipal", 4, 2, "", 10, 0, "")
            supXLSImprimeCelula(BuscaNomeMunicipio(), 4, 5, "", 10, 0, "")
            ' r is the sheet row being written, starting at row 7; y only counts records for the
            ' progress caption.
            Dim r As Short = 7
            Dim y As Integer = 0

            Do While snpFuncionario.EOF = False

                ' DoEvents lets the cancel button's click run during the loop. Exiting here keeps
                ' the rows already written but skips the footer below the loop.
                If glfCancelaProcesso = True Then
                    Exit Sub
                End If

                VB6Methods.DoEvents6()
                y = y + 1
                pnlAviso.Caption = "Aguarde gerando arquivo... " & y & " de " & snpFuncionario.RecordCount

                ' Both sides are six-digit year-month strings, so plain string comparison orders
                ' them by month. An employee admitted after the month of mskDtAte is skipped.
                If VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "yyyymm") > VB6Methods.Format6(mskDtAte.FormattedText, "yyyymm") Then
                    snpFuncionario.MoveNext()
                ElseIf IsNull(snpFuncionario("dtRescisao").Value) = False AndAlso VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "yyyymm") < VB6Methods.Format6(mskdtDe.FormattedText, "yyyymm") Then
                    snpFuncionario.MoveNext()
                Else

                    ' Every branch must reach a MoveNext, otherwise the loop never ends. Columns
                    ' are filled left to right, and the last argument is the alignment code.
                    supXLSImprimeCelula(snpFuncionario("NmPessoa"), r, 1, "E")
                    ' NmPessoa
                    glbRetorno = BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dscargo")
                    supXLSImprimeCelula(glbRetorno, r, 2, "E")
                    ' With no função code, column 3 repeats the cargo description already written
                    ' in column 2.
                    If Trim$(snpFuncionario("cdFuncaoCargo").Value) = "" Then
                        supXLSImprimeCelula(glbRetorno, r, 3, "E")
                    Else
                        glbRetorno = BuscaCargoFuncao(snpFuncionario("cdCargo").Value, snpFuncionario("cdFuncaoCargo").Value)
                        supXLSImprimeCelula(glbRetorno, r, 3, "E")
                    End If
                    ' The lotação code is cut to glfTamanhoMascara characters, so the description
                    ' comes from the selected level, not the full code.
                    glbRetorno = BuscaLotacao(Left(snpFuncionario("cdLotacao").Value, glfTamanhoMascara))
                    supXLSImprimeCelula(glbRetorno, r, 4, "E")
                    ' Matrícula is formatted with its check digit after the dash, followed by "/"
                    ' and the contract sequence.
                    supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "  #######-#") & "/" & snpFuncionario("Sqcontrato").Value, r, 5, "D")
                    'nrCPF
                    supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("nrCPF").Value, "000\.000\.000-00"), r, 6, "C")
                    'DtNascimento
                    supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("DtNascimento").Value, "dd/mm/yyyy"), r, 7, "C")
                    'dtAdmissao'
                    supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy"), r, 8, "C")
                    glbRetorno = BuscaTipoAdmissaoTCE(snpFuncionario("cdAdmissao").Value)
                    supXLSImprimeCelula(glbRetorno, r, 9, "E")

                    ' Looks up the Sigfis record by matrícula and contract. If the query fails to
                    ' open or returns no row, columns 10 and 11 stay blank and column 13 is "Não".
                    ' Column 12 is filled from VinculoEmpregaticio in all three paths.
                    If supCreateRecordset(String.Format(
                            "SELECT *
                    FROM SigfisCadastro
                    WHERE CdMatricula = {0}
                    	AND SqContrato = {1}", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value),
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto, glbPlataforma, snp) Then
                        Try
                            With snp
                                If Not .EOF Then
                                    supXLSImprimeCelula(VB6Methods.Format6(!dtEfetivacao.Value, "dd/mm/yyyy"), r, 10, "C")
                                    'dsFundamentacaoLegal
                                    supXLSImprimeCelula(!DsFundamentacaoLegal, r, 11, "E")
                                    'dsVinculoEmpregaticio
                                    glbRetorno = BuscaDescricao("VinculoEmpregaticio", snpFuncionario("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio")
                                    supXLSImprimeCelula(glbRetorno, r, 12, "E")
                                    'inDeclaracaoAcumulacao
                                    If !inDeclaracaoAcumulacao.Value = 0 Then
                                        supXLSImprimeCelula("Não", r, 13, "C")
                                    Else
                                        supXLSImprimeCelula("Sim", r, 13, "C")
                                    End If
                                Else
                                    supXLSImprimeCelula("", r, 10, "C")
                                    'dsFundamentacaoLegal
                                    supXLSImprimeCelula("", r, 11, "E")
                                    'dsVinculoEmpregaticio
                                    glbRetorno = BuscaDescricao("VinculoEmpregaticio", snpFuncionario("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio")
                                    supXLSImprimeCelula(glbRetorno, r, 12, "E")
                                    'inDeclaracaoAcumulacao
                                    supXLSImprimeCelula("Não", r, 13, "C")
                                End If
                            End With
                        Finally
                            ' Finally closes snp even when a cell write throws, and before the
                            ' outer Catch runs.
                            snp.Close()
                        End Try
                    Else
                        supXLSImprimeCelula("", r, 10, "C")
                        'dsFundamentacaoLegal
                        supXLSImprimeCelula("", r, 11, "E")
                        'dsVinculoEmpregaticio
                        glbRetorno = BuscaDescricao("VinculoEmpregaticio", snpFuncionario("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio")
                        supXLSImprimeCelula(glbRetorno, r, 12, "E")
                        'inDeclaracaoAcumulacao
                        supXLSImprimeCelula("Não", r, 13, "C")
                    End If

                    ' Moves to the next row, then inserts a sheet row at that position before the
                    ' next employee is written.
                    r = r + 1
                    supXLSInsereLinha(r)

                    snpFuncionario.MoveNext()
                End If

            Loop

            'Data de Emissão  
            glbRetorno = BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel")
            supXLSImprimeCelula(glbRetorno, r + 3, 2, "E")
            supXLSImprimeCelula(VB6Methods.Format6(Now, "dd/mm/yyyy"), r + 3, 13, "C")


        Catch ex As Exception
            ' Any exception in the loop is reported through supTrataErro and ends the sheet
            ' without the footer.
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' VERIFICA SE AINDA EXISTEM CODIGOS DE SITUAÇÃO E ADMISSAO A INCLUIR NO DE PARA QUE EXISTEM NO GP
    ''' </summary>
    ''' <remarks></remarks>
    Private Function VerificaInstalacaoDePara() As Boolean
        ' Returns False as soon as either query finds a code missing from its De-Para table. It
        ' returns True when both tables are fully mapped, and also when either query fails to
        ' open.
        Dim rs As DAORecordset
        If Not supCreateRecordset(
            "SELECT *
            FROM SituacaoContrato
            WHERE cdSituacaoContrato NOT IN (
            		SELECT cdSituacaoContratoGP
            		FROM SigfisSituacaoContratoDePara)",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto, glbPlataforma, rs) Then
            ' A query that fails to open counts as nothing missing, so the check does not block
            ' the process.
            Return True
        End If

        Try
            With rs
                ' Return inside Try still runs Finally, so rs is closed before False is returned.
                If Not .EOF Then Return False
            End With
        Finally
            rs.Close()
        End Try

        ' rs is reused for the admission-type check after the first recordset has been closed.
        If Not supCreateRecordset(
            "SELECT *
            FROM TipoAdmissao
            WHERE cdAdmissao NOT IN (
            		SELECT cdTipoAdmissaoGP
            		FROM SigfisTipoAdmissaoDePara)",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto, glbPlataforma, rs) Then
            Return True
        End If

        Try
            With rs
                If Not .EOF Then Return False
            End With
        Finally
            rs.Close()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds the employee query from dadosSelecaoFuncionario and opens snpFuncionario. On failure
    ''' it stores the error text in glfErro and returns normally.
    ''' </summary>
    Private Sub SelecionaFuncionarios()
        ' Organograma 0 means none was chosen, so the main organograma is used.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If


        glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' Length of the lotação mask up to the level in mskNivel; GeraPlanilha_A2 cuts each
        ' employee's cdLotacao to this length.
        glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, mskNivel.Text))

        'Caso seja alguma situcao diferente de ativo ==> uso work

        glfTabelaWork = "Funcionario"

        ' A work table replaces Funcionario when the start month differs from the reference month,
        ' or when the cedência or função flags are set. Its name is "Work" plus Timer6 formatted
        ' to six digits.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            glfTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
            subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario)
        End If

        'Monta o SQL
        Dim glfrsstr As String

        glfrsstr = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glfrsstr += "Funcionario.*, Funcionario.cdCargo as cargo, "
        glfrsstr += " Lotacao.cdOrganograma, "
        glfrsstr += " Lotacao.CdLotacao "
        glfrsstr += " FROM Funcionario, Pessoa , Lotacao "

        ' Organograma codes above 100 add TMPSELECAOMATRICULAQUEBRA to FROM. The WHERE clause then
        ' joins lotação to that table and limits its rows to the current user.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glfrsstr += ",TMPSELECAOMATRICULAQUEBRA"
        End If

        glfrsstr += " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glfrsstr += " AND Funcionario.CdLocal = Lotacao.cdLocal"
        glfrsstr += " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glfrsstr += " AND Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
        Else
            glfrsstr += " AND Funcionario.cdLocal = Lotacao.cdLocal"
        End If

        ' The temporary selection table is filled before the query that joins it is opened.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            'SELECAO / LOTACAO
            modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(glfTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario)
        End If

        ' Appends the filter conditions for the selection held in dadosSelecaoFuncionario.
        glfrsstr += funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glfrsstr += " AND cdMatriculaTMP = cdMatricula"
            glfrsstr += " AND sqContratoTMP = sqContrato"
            glfrsstr += " AND cdUsuario =" & glbCdUsuario
            glfrsstr += " AND nrUsuario =" & glbNrUsuario
        End If

        ' Ordering by name sets the row order on the sheet.
        glfrsstr = glfrsstr & " ORDER BY Pessoa.nmPessoa"

        ' With a work table, the finished SQL goes through subTabWorkFuncionarioSubstituicao
        ' together with that table's name.
        If glfTabelaWork <> "Funcionario" Then
            glfrsstr = subTabWorkFuncionarioSubstituicao(glfTabelaWork, glfrsstr)
        End If


        ' Success exits at once; only a failed open reaches the glfErro assignment.
        If supCreateRecordset(glfrsstr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.Aberto, glbPlataforma, snpFuncionario) Then Exit Sub
        glfErro = ErrorToString()
    End Sub

#End Region

#Region " Eventos "
    Public Sub cboPlanilha_Enter()

        Try

            ' With nothing selected, the first sheet is selected so later steps always see a valid
            ' index.
            If cboPlanilha.ListIndex = -1 Then cboPlanilha.ListIndex = 0

        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Public Sub cboPlanilha_Leave()
        Try

            If cboPlanilha.ListIndex = -1 Then cboPlanilha.ListIndex = 0

            ' The name is regenerated only when it is empty or still a generated "212_A" name, so
            ' a name the user typed is kept. Index n gives sheet n+2, e.g. index 3 gives "212_A5"
            ' plus the extension.
            If Trim$(glfNmArquivo) = "" Or VB.InStr(glfNmArquivo, "212_A") > 0 Then
                Select Case cboPlanilha.ListIndex
                    Case 0
                        glfNmArquivo = "212_A2" & glfExtensaoPlanilha
                    Case 1
                        glfNmArquivo = "212_A3" & glfExtensaoPlanilha
                    Case 2
                        glfNmArquivo = "212_A4" & glfExtensaoPlanilha
                    Case 3
                        glfNmArquivo = "212_A5" & glfExtensaoPlanilha
                    Case 4
                        glfNmArquivo = "212_A6" & glfExtensaoPlanilha
                    Case 5
                        glfNmArquivo = "212_A7" & glfExtensaoPlanilha
                    Case 6
                        glfNmArquivo = "212_A8" & glfExtensaoPlanilha
                    Case 7
                        glfNmArquivo = "212_A9" & glfExtensaoPlanilha
                    Case 8
                        glfNmArquivo = "212_A10" & glfExtensaoPlanilha
                    Case 9
                        glfNmArquivo = "212_A11" & glfExtensaoPlanilha
                    Case 10
                        glfNmArquivo = "212_A12" & glfExtensaoPlanilha

                    Case Else
                        glfNmArquivo = "212_A" & glfExtensaoPlanilha
                End Select
            End If
            ' The extension is checked without regard to case and appended only when absent.
            If VB.InStr(1, glfNmArquivo, Me.glfExtensaoPlanilha, VB.CompareMethod.Text) <= 0 Then
                glfNmArquivo += Me.glfExtensaoPlanilha
            End If

            ' An empty directory falls back to the current directory. A backslash is added only
            ' when the directory does not already end with one.
            If glfNmDir = "" Then glfNmDir = VB6VariantMethods.CurDir6("")
            If VB.Right(glfNmDir, 1) = "\" Then
                txtnmArquivo.Text = glfNmDir & Trim$(glfNmArquivo)
            Else
                txtnmArquivo.Text = glfNmDir & "\" & Trim$(glfNmArquivo)
            End If

        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Public Sub cmdCancelaProcesso_Click()

        Try

            ' Only a Yes answer sets the flag; answering No sets it back to False.
            glfCancelaProcesso = supFMsgBox("M0001 - Confirma o cancelamento?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes

        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub


    Public Sub mskNivel_Change()

        Try

            ' Clears the stale description while the level is edited; mskNivel_Enter fills it
            ' again.
            mskNivel.Description = ""

        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub


    Public Sub mskNivel_ButtonClick()

        Try

            'Faz a consulta simples
            glbTituloConsulta = "Nível de Lotação"
            ' supConsultaTabela reads these globals to build the lookup. The list is limited to
            ' levels of the organograma in mskcdOrganograma, and Val turns non-numeric text into
            ' 0.
            glbNomeTabela = "Nivel"
            glbCampo = "[cdNivel][dsNivel]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdNivel"
            glbSQL = "Select * from Nivel where cdOrganograma = " & VB.Val(mskcdOrganograma.Text)
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela()

            ' Focus goes back to mskNivel whether or not a level was picked.
            If glbItemSelect <> "" Then
                mskNivel.Text = glbItemSelect
                supVoltaCampo(mskNivel)

            Else
                supVoltaCampo(mskNivel)
            End If

        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Public Sub mskNivel_Enter()

        Try

            ' An empty or zero level, or one ProcuraNivel does not find, is replaced by the
            ' organograma's last level.
            If VB.Val(mskNivel.Text) = 0 Then
                mskNivel.Text = BuscaUltimoNível(mskcdOrganograma.Text)

            Else
                glbRetorno = ProcuraNivel(mskcdOrganograma.Text, VB.Val(mskNivel.Text))
                If glbRetorno = "" Then
                    mskNivel.Text = BuscaUltimoNível(mskcdOrganograma.Text)
                End If

            End If

            ' The description is read again for the level now in the field, whether kept or
            ' replaced.
            mskNivel.Description = ProcuraNivel(mskcdOrganograma.Text, VB.Val(mskNivel.Text))

        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub
#End Region

End Class
