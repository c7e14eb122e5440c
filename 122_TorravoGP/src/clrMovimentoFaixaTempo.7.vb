' Handles deleting license-day rows and period reversal records for the selected staff member and
' contract, loading and unloading the form, and printing heading lines. ExcluiLinhaDiasLicenca
' runs several guards before it removes the selected grid row from LocDiasLicenca. It removes the
' row by shifting later entries down one slot and shrinking the array and grid together.
' ExcluiLinhaReverterTS deletes the movement-type-1 reversal record for the row's start date,
' child band rows first, but only when its situation flag is 0. Form_Load leaves the array with
' only slot 0 and the grid empty, which the deletion code relies on; the print helpers reuse
' glbSQL as a text buffer.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentoFaixaTempo
    Inherits SUControlador


    Private Sub ExcluiLinhaDiasLicenca()

        ' The posted-value check runs only when the row's campo2 date is set and differs from the
        ' reference date. It queries BuscaValorFicha for the first day of that row's month, and
        ' any positive result blocks deletion.
        If LocDiasLicenca(trgDiasLicenca.RowIndex).campo2 <> "" And LocDiasLicenca(trgDiasLicenca.RowIndex).campo2 <> modComum.glbDtRef Then
            If BuscaValorFicha("B", "VM", glfcdMatricula, glfsqContrato, "01/" & Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "mm/yyyy", 0, 0), 9, 1, snpFaixaTempo("cdVerbaFaixa").Value, " ") > 0 Then
                supSMsgBox("Programação já atualizada.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If
        ' Rows whose campo5 is "T" skip this check. Other rows are blocked when
        ' LocInCalculoFechado is set and their month matches the reference month. The comparison
        ' uses yyyy/mm strings, so the day is ignored.
        If LocDiasLicenca(trgDiasLicenca.RowIndex).campo5 <> "T" Then
            If (Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "yyyy/mm", 0, 0) = Format6(modComum.glbDtRef, "yyyy/mm", 0, 0)) And (LocInCalculoFechado) Then
                supSMsgBox("Cálculo Total Fechado, exclusão não permitida.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If
        ' For "C" rows the closed complementary payroll is checked for the month before the row's
        ' month, passing campo14 as a number.
        If LocDiasLicenca(trgDiasLicenca.RowIndex).campo5 = "C" Then
            If BuscaHabilitacaoFolhaComplemFechado(DateAdd6("m", -1, "01/" & Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "mm/yyyy", 0, 0)), Val(LocDiasLicenca(trgDiasLicenca.RowIndex).campo14)) > 0 Then
                supSMsgBox("Cálculo da Folha Complementar já fechada.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If
        If trgDiasLicenca.RowIndex > 0 Then
            Dim locLoopFor As Short
            ' Records the row's campo5 and campo2 for the exclusion grid before the shift below
            ' overwrites that slot.
            DadosLinhaExclusaoGridLicenca(LocDiasLicenca(trgDiasLicenca.RowIndex).campo5, LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "Excluir")
            ' Copies each following entry one slot down over the deleted one, so the last slot
            ' ends up as a duplicate.
            For locLoopFor = trgDiasLicenca.RowIndex + 1 To trgDiasLicenca.Rows
                LocDiasLicenca(locLoopFor - 1).campo1 = LocDiasLicenca(locLoopFor).campo1
                LocDiasLicenca(locLoopFor - 1).campo2 = LocDiasLicenca(locLoopFor).campo2
                LocDiasLicenca(locLoopFor - 1).campo3 = LocDiasLicenca(locLoopFor).campo3
                LocDiasLicenca(locLoopFor - 1).campo4 = LocDiasLicenca(locLoopFor).campo4
                LocDiasLicenca(locLoopFor - 1).campo5 = LocDiasLicenca(locLoopFor).campo5
                LocDiasLicenca(locLoopFor - 1).campo6 = LocDiasLicenca(locLoopFor).campo6
                LocDiasLicenca(locLoopFor - 1).campo7 = LocDiasLicenca(locLoopFor).campo7
                LocDiasLicenca(locLoopFor - 1).campo8 = LocDiasLicenca(locLoopFor).campo8
                LocDiasLicenca(locLoopFor - 1).campo11 = LocDiasLicenca(locLoopFor).campo11
                LocDiasLicenca(locLoopFor - 1).campo12 = LocDiasLicenca(locLoopFor).campo12
                LocDiasLicenca(locLoopFor - 1).campo13 = LocDiasLicenca(locLoopFor).campo13
                LocDiasLicenca(locLoopFor - 1).campo16 = LocDiasLicenca(locLoopFor).campo16
            Next
            ' Adds campo3 of the entry now at RowIndex, read as a number, to the shown
            ' granted-days total.
            msknrDiasConcedidos.Text = msknrDiasConcedidos.Text + Val(LocDiasLicenca(trgDiasLicenca.RowIndex).campo3)
            ' Drops the duplicated last slot so the array bound equals the new row count.
            ReDim Preserve LocDiasLicenca(UBound6(LocDiasLicenca, 1) - 1)
            ' A bound of 0 means only placeholder slot 0 is left, so a blank row is added instead
            ' of showing an empty grid.
            If UBound6(LocDiasLicenca, 1) = 0 Then
                IncluiNovaLinhaDiasLicenca()
            Else
                ' Keeps the previous row count in Linhas and sets locExcluiLinhaDiasLicenca to -1
                ' before resizing and refreshing the grid.
                Linhas = trgDiasLicenca.Rows
                trgDiasLicenca.Rows = UBound6(LocDiasLicenca, 1)
                locExcluiLinhaDiasLicenca = -1
                trgDiasLicenca.Refresh(0)
            End If
        End If

    End Sub

    Private Sub ExcluiLinhaReverterTS()
        Dim locMsg As String


        On Error GoTo ErrorHandler

        ' For a registration typed with a hyphen, the code keeps all but the last two characters
        ' and appends the last one. For example, "1234-5" becomes 12345.
        If InStr(txtCdMatricula.Text, "-") Then
            glfcdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)))
        Else
            glfcdMatricula = CDbl(Trim(txtCdMatricula.Text))
        End If

        glfsqContrato = mskSqContrato.Text

        ' The dates are written as mm/dd/yyyy between # signs, so the database reads them as date
        ' literals whatever the local format.
        glbSQL = " SELECT IN_SITUACAO FROM HISTORICO_TEMPO_SERVICO_REVERSAO "
        glbSQL = glbSQL & " WHERE CD_MATRICULA = " & glfcdMatricula
        glbSQL = glbSQL & " AND SQ_CONTRATO = " & glfsqContrato
        glbSQL = glbSQL & " AND DT_DE =#" & Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND CD_TIPO_MOVIMENTO = 1"
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma, SnpExcluiReverterTS) Then Exit Sub

        If Not SnpExcluiReverterTS.EOF Then
            ' Deletion is allowed only when IN_SITUACAO is 0. Any other value shows the refusal
            ' message instead.
            If SnpExcluiReverterTS("IN_SITUACAO").Value = 0 Then

                ' Band rows linked to the reversal by its PKID are deleted before the reversal
                ' itself, so no child rows point to a removed parent.
                glbSQL = "Delete * from HISTORICO_TEMPO_SERVICO_REV_FAIXA"
                glbSQL = glbSQL & " WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO in("
                glbSQL = glbSQL & " Select PKID from HISTORICO_TEMPO_SERVICO_REVERSAO"
                glbSQL = glbSQL & " WHERE HISTORICO_TEMPO_SERVICO_REVERSAO.CD_MATRICULA = " & glfcdMatricula
                glbSQL = glbSQL & " AND HISTORICO_TEMPO_SERVICO_REVERSAO.SQ_CONTRATO = " & glfsqContrato
                glbSQL = glbSQL & " AND HISTORICO_TEMPO_SERVICO_REVERSAO.DT_DE = #" & Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND CD_TIPO_MOVIMENTO = 1)"
                ' A failed statement rolls back and leaves at once, so the parent delete never
                ' runs after a failed child delete.
                If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tsAcaoSQL, glbPlataforma) Then
                    supRollback() : Exit Sub
                End If


                glbSQL = "DELETE * FROM HISTORICO_TEMPO_SERVICO_REVERSAO"
                glbSQL = glbSQL & " WHERE HISTORICO_TEMPO_SERVICO_REVERSAO.CD_MATRICULA = " & glfcdMatricula
                glbSQL = glbSQL & " AND HISTORICO_TEMPO_SERVICO_REVERSAO.SQ_CONTRATO = " & glfsqContrato
                glbSQL = glbSQL & " AND HISTORICO_TEMPO_SERVICO_REVERSAO.CD_TIPO_MOVIMENTO = 1"
                glbSQL = glbSQL & " AND HISTORICO_TEMPO_SERVICO_REVERSAO.DT_DE =#" & Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tsAcaoSQL, glbPlataforma) Then
                    supRollback() : Exit Sub
                End If

            Else
                locMsg = "O Período de Concessão não pode ser excluído porque foi utilizado para apuração de Períodos de Tempo de Serviço."
                supSMsgBox(locMsg, vbExclamation + vbOKOnly)
            End If
            ' The form is cleared after a deletion or a refusal. If no reversal record was found,
            ' the form is left as it is.
            supLimpaForm(Me.Form) : Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
        Exit Sub

ErrorHandler:

        ' A result of 1 retries the failing statement and 2 clears the form and exits. Any other
        ' result ends the routine without further action.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form) : Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub

    Public Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
            ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Slot 0 holds no row; grid rows map to array indexes 1 to Rows.
            ReDim LocDiasLicenca(0)
            trgDiasLicenca.Rows = 0
            trgDiasLicenca.Enabled = True
            trgDiasLicenca.Refresh(0)
            Calendario_A0_GeraEscala(modComum.glbDtRef, 0, 0, 0, False, True)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locEntrouForm = True
            dadosSelecaoFuncionario.dtAte = modComum.glbDtRef
            glbCdAtivo = 0
            LocExclGrid = 0
            Linhas = 0
            dadosSelecaoFuncionario.inOrganogramaQuebra = True
            locExcluiLinhaDiasLicenca = 0
            ' Reads inUtilizaAtoLegal from the company record. When it is zero, the legal-act
            ' button and grid columns 8 and 11 are hidden, while column 7 is hidden in every case.
            locUtilizaAtoLegal = Val(BuscaDescricao("Empresa", modComum.glbCdEmpresa, "cdEmpresa", "inUtilizaAtoLegal", ""))
            trgDiasLicenca.ColumnVisible(7) = False
            If Not locUtilizaAtoLegal Then
                cmdAtoLegal.Visible = False
                trgDiasLicenca.ColumnVisible(8) = False
                trgDiasLicenca.ColumnVisible(11) = False
            End If
            DefineContainerExclusaoGridLicenca()
        Catch MError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored so that a recordset that was never opened does not stop the rest of
        ' the cleanup.
        On Error Resume Next
        snpHistoricoFaixaTempo.Close()
        snpHistoricoFaixaTempoConcessao.Close()
        snpFaixaTempo.Close()
        dadosSelecaoFuncionario.inOrganogramaQuebra = 0
        sbbButtonBar_Limpa()
        SelecaoFuncionario.Finalize()
    End Sub

    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        ' Prints "code - description" with the "<N>" option, then a blank line, and clears
        ' locQuebrouCargo.
        glbSQL = parCdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = 0

    End Sub

    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        Dim locLoopFor As Short

        ' Prints levels 1 to parNivel, each indented by its Nivel count of spaces. For example,
        ' Nivel 4 puts four spaces before that level's name.
        For locLoopFor = 1 To parNivel
            glbSQL = String6(locTabNiveis(locLoopFor).Nivel, " ") & locTabNiveis(locLoopFor).nome
            supImprimeLinha(glbSQL, "<N>")
        Next
        supImprimeLinha("", "")

    End Sub
End Class
