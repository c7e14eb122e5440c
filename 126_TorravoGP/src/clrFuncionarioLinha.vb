' Maintains the transport lines assigned to an employee contract and supplies the helpers for the
' matching report. AcessaLotacao resolves a lotação and updates the label and level fields.
' CarregaGrid reads the contract's FuncionarioLinha rows into glfTarifa, sizes TgrTarifa from that
' array and then locks the identity fields. Cabecalho prints the report header from the current
' snpFuncionario row. The Leave and Click handlers validate inputs, move focus and toggle panels.
' CmdBotaoConsultaEspecifica fills shared SULibrary globals before calling supConsultaTabela and
' reads the chosen row back from those globals, so it depends on that order of calls.
Partial Public Class clrFuncionarioLinha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Filled by CarregaGrid, which rewinds it to the first row after loading and does not close it
    ''' here.
    ''' </summary>
    Private snpFuncionarioLinha As VBLibrary.DAORecordset
    ''' <summary>
    ''' Cabecalho reads cdNivel from its current row, so it must be open and positioned before a
    ''' header with a lotação line is printed.
    ''' </summary>
    Private snpFuncionario As VBLibrary.DAORecordset
    Private snpMovimentoTransporte As VBLibrary.DAORecordset

    ''' <summary>
    ''' When nonzero, CarregaGrid filters on the unmasked glfCdLotacao; when zero it filters on a
    ''' single blank.
    ''' </summary>
    Dim glfInQuebraVale As Short
    Dim glfCdEmpresaTransp As Short
    Dim glfCdLinhaTransp As Short
    Dim glfRetorno As Short
    Dim glfAlterou As Short
    Dim glfContador As Short
    Dim glfSelecionou As Short
    Dim glfLinha As Short
    Dim glfNivel As Short
    Dim glfCdOrganograma As Short
    Dim StatusLog As Short
    ''' <summary>
    ''' Element 0 is never filled; CarregaGrid appends loaded rows from index 1, so UBound equals
    ''' the number of entries.
    ''' </summary>
    Dim glfTarifa() As typQualquer
    ''' <summary>
    ''' A value above zero makes Cabecalho add a lotação line under the column titles.
    ''' </summary>
    Dim glfNivelCabecalho As Short
    Dim glfTamanhoMascara As Short
    Dim glfInUsaCartao As Short
    ''' <summary>
    ''' First-paint flag; once set, Form_Paint no longer clears the form.
    ''' </summary>
    Dim glfprivez As Short
    Dim glfcdpessoa As Double
    Dim glfTesteNm As Boolean

    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents lblCdLotacao As SUControls.ISULabel

    Public WithEvents TgrTarifa As SUControls.ISUGrid

    Public WithEvents mskSqContrato As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    Public WithEvents txtCdMatricula As SUControls.ISUMask

    Public WithEvents txtnrCartao As SUControls.ISUMask

    Public WithEvents chkCriticaCartao As SUControls.ISUCheckBox

    Public WithEvents cmdOK As SUControls.ISUCommandButton

    Public WithEvents chkinOrdemCartao As SUControls.ISUCheckBox

    Public WithEvents chkRelSuspenso As SUControls.ISUCheckBox

    Public WithEvents mskdtInicio As SUControls.ISUMask

    Public WithEvents mskDtFim As SUControls.ISUMask

    Public WithEvents panFiltro As SUControls.ISUPictureBox

    Public WithEvents panImpressao As SUControls.ISUPictureBox

    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton

    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Integer

    ''' <summary>
    ''' Looks up the lotação for PLocal within glfCdOrganograma and returns its cdLotacao. When a
    ''' row is found it also sets glfNaLotacao, glfNivel and the caption (masked code, " - ", name).
    ''' When no row is found those are cleared and "" is returned. If the query itself fails, "" is
    ''' returned and the label and level keep their old values. Str puts a leading space before
    ''' positive numbers, for example Str(5) gives " 5", which SQL accepts.
    ''' </summary>
    Private Function AcessaLotacao(ByVal PLocal) As String

        Dim snpLotacao As VBLibrary.DAORecordset
        Dim Retorno As Short
        Dim cdlocal As String

        cdlocal = ""
        Retorno = SULibrary.modSUSQL.supCreateRecordset("SELECT * " & Chr(13) & "                         FROM Lotacao " & Chr(13) & "                        WHERE cdOrganograma = " & Str(glfCdOrganograma) & " " & Chr(13) & "                          AND cdLocal       = " & Str(PLocal), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RsSnapshot, SULibrary.modSUSQL.glbPlataforma, snpLotacao)
        If Retorno = 0 Then
            If Not snpLotacao.EOF Then
                cdlocal = snpLotacao.Fields("CdLotacao").Value
                glfNaLotacao = snpLotacao.Fields("NmLotacao").Value
                lblCdLotacao.Caption = SULibrary.modSULIB.supEditaMascara(snpLotacao.Fields("cdLotacao").Value, glfMascara) & " - " & glfNaLotacao
                glfNivel = snpLotacao.Fields("NrNivel").Value
            Else
                cdlocal = ""
                glfNaLotacao = ""
                lblCdLotacao.Caption = ""
                glfNivel = 0
            End If
            ' Closed only inside the success branch, because no recordset exists when Retorno is
            ' nonzero.
            Call snpLotacao.Close()
        End If
        AcessaLotacao = cdlocal

    End Function

    ''' <summary>
    ''' Prints a 145-dash rule, two title lines and an underline row whose dash groups set the
    ''' column widths used by the detail lines. It then prints an optional lotação line and ends
    ''' with a blank line.
    ''' </summary>
    Private Sub Cabecalho()

        Dim dsTexto As String
        dsTexto = New String("-", 145)
        SULibrary.modSUPRINT.supImprimeLinha(dsTexto, "")
        dsTexto = "                                                                                                   Quantidade de Vales  Data                    "
        SULibrary.modSUPRINT.supImprimeLinha(dsTexto, "")
        dsTexto = " Matr/Contr Nome                      Lotacao                 Empresa              Linha                      R/E E/R   Suspenso  Núm. do Cartao"
        SULibrary.modSUPRINT.supImprimeLinha(dsTexto, "")
        dsTexto = "----------- ------------------------- ----------------------- -------------------- ------------------------- ---- ----  --------  --------------"
        SULibrary.modSUPRINT.supImprimeLinha(dsTexto, "")
        If glfNivelCabecalho > 0 Then
            ' The text is built in the shared glbItemSelect and cut to 50 characters, for example
            ' masked code, "-" and the upper-cased name. This overwrites the value
            ' CmdBotaoConsultaEspecifica later reads.
            SULibrary.modSULIB.glbItemSelect = Mid(SULibrary.modSULIB.supEditaMascara(snpFuncionario.Fields("cdNivel").Value, glfMascara) & "-" & UCase(LeituraLotacao(snpFuncionario.Fields("cdNivel").Value, dadosSelecaoFuncionario.cdOrganograma)), 1, 50)
            dsTexto = SULibrary.modSULIB.glbItemSelect
            SULibrary.modSUPRINT.supImprimeLinha(dsTexto, "")
        End If
        dsTexto = ""
        SULibrary.modSUPRINT.supImprimeLinha(dsTexto, "")
    End Sub

    Private Sub CarregaGrid()

        ' The DoEvents calls around MostrarSituacao let the status message paint before the query
        ' blocks the interface.
        VBLibrary.VB6Methods.DoEvents6()

        Call SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

        VBLibrary.VB6Methods.DoEvents6()


        If glfInQuebraVale Then
            glfTeste = SULibrary.modSULIB.supTiraMascara(glfCdLotacao, glfRetorno)
        Else
            ' With no lotação break, only rows stored with a one-blank CdLotacao match.
            glfTeste = Space(1)
        End If

        ' The array, grid and StatusLog are reset before querying, so a failed query leaves an
        ' empty grid.
        ReDim glfTarifa(0)

        TgrTarifa.Rows = 0

        TgrTarifa.Clear()

        StatusLog = 0

        ' Val makes a non-numeric matricula or contract 0, and quotes in the lotação are doubled.
        ' Rows come ordered by company, then line.
        If SULibrary.modSUSQL.supCreateRecordset("SELECT * " & Chr(13) & "                         FROM FuncionarioLinha " & Chr(13) & "                        WHERE CdMatricula = " & " " & " " & Str(Val(glfcdMatricula)) & Chr(13) & "                          AND SqContrato  = " & " " & " " & Str(Val(mskSqContrato.Text)) & " " & Chr(13) & "                          AND CdLotacao   = '" & Replace(glfTeste, "'", "''") & "' " & Chr(13) & "                     ORDER BY CdEmpresaTransp, CdLinhaTransp", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RsSnapshot, SULibrary.modSUSQL.glbPlataforma, snpFuncionarioLinha) = 0 Then
            If Not snpFuncionarioLinha.EOF Then
                Do While Not snpFuncionarioLinha.EOF
                    ' Set only when at least one row exists, so deletion stays as it was for a
                    ' contract with no lines.
                    sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, False)
                    ' True stored in a Short gives -1, which still tests as nonzero.
                    StatusLog = True
                    ReDim Preserve glfTarifa(UBound(glfTarifa) + 1)
                    glfTarifa(UBound(glfTarifa)).campo1 = snpFuncionarioLinha.Fields("CdEmpresaTransp").Value
                    glfTarifa(UBound(glfTarifa)).campo2 = Ler_Empresa_Transp(snpFuncionarioLinha.Fields("CdEmpresaTransp").Value)
                    glfTarifa(UBound(glfTarifa)).campo3 = snpFuncionarioLinha.Fields("CdLinhaTransp").Value
                    glfTarifa(UBound(glfTarifa)).campo4 = Ler_Linha_Transporte(snpFuncionarioLinha.Fields("CdEmpresaTransp").Value, snpFuncionarioLinha.Fields("CdLinhaTransp").Value)
                    glfTarifa(UBound(glfTarifa)).campo5 = snpFuncionarioLinha.Fields("qtResEmp").Value
                    glfTarifa(UBound(glfTarifa)).campo6 = snpFuncionarioLinha.Fields("qtEmpRes").Value
                    glfTarifa(UBound(glfTarifa)).campo14 = snpFuncionarioLinha.Fields("QtVales").Value
                    glfTarifa(UBound(glfTarifa)).campo7 = snpFuncionarioLinha.Fields("qtMensal").Value
                    glfTarifa(UBound(glfTarifa)).campo8 = snpFuncionarioLinha.Fields("QtExtra").Value
                    glfTarifa(UBound(glfTarifa)).campo9 = VBLibrary.VB6Methods.Format6(snpFuncionarioLinha.Fields("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0)
                    glfTarifa(UBound(glfTarifa)).campo10 = VBLibrary.VB6Methods.Format6(snpFuncionarioLinha.Fields("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
                    ' A null occurrence or suspension flag becomes 0, and a non-date suspension
                    ' end becomes "".
                    glfTarifa(UBound(glfTarifa)).campo11 = If(modRotinas.IsNull(snpFuncionarioLinha.Fields("nrOcorrencia").Value), 0, snpFuncionarioLinha.Fields("nrOcorrencia").Value)
                    glfTarifa(UBound(glfTarifa)).campo12 = If(modRotinas.IsNull(snpFuncionarioLinha.Fields("inSuspenso").Value), 0, snpFuncionarioLinha.Fields("inSuspenso").Value)
                    glfTarifa(UBound(glfTarifa)).campo13 = If(Not (IsDate(snpFuncionarioLinha.Fields("dtFimSuspenso").Value)), "", VBLibrary.VB6Methods.Format6(snpFuncionarioLinha.Fields("dtFimSuspenso").Value, "dd/mm/yyyy", 0, 0))
                    glfTarifa(UBound(glfTarifa)).campo14 = VBLibrary.VB6Methods.Format6(snpFuncionarioLinha.Fields("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
                    Call snpFuncionarioLinha.MoveNext()
                Loop
                Call snpFuncionarioLinha.MoveFirst()
            End If
            ' Row count and current row come from UBound after IncluiNovaLinha, so an element it
            ' adds is counted. For example, three loaded lines plus one added row give Rows = 4.
            Call IncluiNovaLinha()
            TgrTarifa.Rows = UBound(glfTarifa)
            TgrTarifa.RowIndex = UBound(glfTarifa)
            TgrTarifa.Refresh(0)

            If glcDtRescisao <> "" Then
                TgrTarifa.Enabled = False
            End If
            ' Matricula, name and contract are locked only after a successful query, so the grid
            ' cannot be shown for a different employee.
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False

            ' For a rescinded contract the grid is read-only, and Grava is enabled only when the
            ' card number is numeric and above zero.
            If glcDtRescisao <> "" Then
                TgrTarifa.Enabled = False
                If Val(txtnrCartao.Text) > 0 Then
                    sbbButtonBar.Buttons("Grava").Enabled = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' If validation fails, focus stays on the field. Otherwise it moves to cmdOK. Any exception
    ''' goes to supTrataErro.
    ''' </summary>
    Public Sub chkCriticaCartao_Leave()

        Try

            If Not (SULibrary.modSULIB.supValidaCampo(chkCriticaCartao)) Then
                Exit Sub
            End If

            Call SULibrary.modSULIB.supVoltaCampo(cmdOK)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinOrdemCartao_Leave()

        Try

            If Not (SULibrary.modSULIB.supValidaCampo(chkinOrdemCartao)) Then
                Exit Sub
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Ticked (1) enables the date filter panel and focuses the start date. Any other value clears
    ''' both dates, disables the panel and moves to chkinOrdemCartao.
    ''' </summary>
    Public Sub chkRelSuspenso_Leave()

        Try

            If Not (SULibrary.modSULIB.supValidaCampo(chkRelSuspenso)) Then
                Exit Sub
            End If

            If chkRelSuspenso.Value <> 1 Then

                mskdtInicio.Clear()

                mskDtFim.Clear()

                panFiltro.Enabled = False

                SULibrary.modSULIB.supVoltaCampo(chkinOrdemCartao)

            Else

                panFiltro.Enabled = True

                Call SULibrary.modSULIB.supVoltaCampo(mskdtInicio)

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' After a Yes answer, hides the print panel and restores the button bar, the lookup button and
    ''' the identification fields that the print mode disabled.
    ''' </summary>
    Public Sub cmdCancela_Click()

        Dim dsPergunta As String

        Try

            dsPergunta = "M0001 - Confirma o cancelamento?" ' pergunta = cancelar

            If SULibrary.modSULIB.supFMsgBox(dsPergunta, vbYesNo + vbQuestion, 0) = vbYes Then

                panImpressao.Visible = False
                sbbButtonBar.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                txtnrCartao.Enabled = True
                Call SULibrary.modSULIB.supVoltaCampo(txtNmFuncionario)

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Paint can fire many times, so the flag limits Limpa_Form to the first paint.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If Not glfprivez Then
                glfprivez = True
                Call Limpa_Form()
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the SULibrary lookup globals, runs the generic lookup, and on a selection loads the
    ''' chosen employee through SelecaoFuncionario.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            SULibrary.modSULIB.glbNomeDatabase = ""

            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.glbTituloConsulta = "Usuário Vale Transporte"

            SULibrary.modSULIB.glbNomeTabela = "Funcionario"

            SULibrary.modSULIB.glbCampo = "@[CdMatricula] [sqContrato] [nmFuncionario] [dtadmissao] [dtRescisao]"
            SULibrary.modSULIB.glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Admissão]  [Rescisao ]"
            SULibrary.modSULIB.glbTamanhoColunas = "10 7 30 12 12 "
            ' supRetiraRetorno reads these three values in this order, so the assignments below
            ' must follow the same sequence.
            SULibrary.modSULIB.glbRetorno = "cdMatricula sqContrato nmPessoa"

            ' Lists only contracts that have at least one FuncionarioLinha row, with DISTINCT
            ' removing duplicates from several lines. It keeps contracts whose rescission
            ' calculation is null or falls on or after glbDtRef, written as a #mm/dd/yyyy#
            ' literal.
            SULibrary.modSULIB.glbSQL = "SELECT DISTINCT F.cdMatricula, F.sqContrato, P.nmFuncionario, P.nmPessoa, F.dtAdmissao, F.dtRescisao" & vbCrLf & _
                     "                         FROM FuncionarioLinha FL " & vbCrLf & _
                     "                         INNER JOIN Funcionario F " & vbCrLf & _
                     "                                 ON F.cdMatricula = FL.cdMatricula " & vbCrLf & _
                     "                          AND F.sqContrato = FL.sqContrato" & vbCrLf & _
                     "                         INNER JOIN Pessoa P " & vbCrLf & _
                     "                                 ON P.cdPessoa = F.cdPessoa" & vbCrLf & _
                     "                          AND (" & vbCrLf & _
                     "                                 F.dtCalcRescisao    IS NULL " & vbCrLf & _
                     "                                 OR F.dtCalcRescisao >= #" & VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                     "                              )"
            glbParametro = "0"
            glbParametro1 = "0"



            Call SULibrary.modSULIB.supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen. Focus then returns to the matricula
            ' field if it is editable, otherwise to the card number.
            If SULibrary.modSULIB.glbItemSelect <> "" Then
                glbCdMatricula = SULibrary.modSULIB.supRetiraRetorno()
                glbSqContrato = SULibrary.modSULIB.supRetiraRetorno()
                glbnmFuncionario = SULibrary.modSULIB.supRetiraRetorno()
                Call SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)
            Else
                If txtCdMatricula.Enabled Then
                    Call SULibrary.modSULIB.supVoltaCampo(txtCdMatricula)
                Else
                    Call SULibrary.modSULIB.supVoltaCampo(txtnrCartao)
                End If
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally
            ' Runs on success and on error alike, so the hourglass pointer is always cleared.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

End Class
