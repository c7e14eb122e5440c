' Drives a screen over the Liquido table. On load it sets employee-selection defaults, fills the
' combo lists and creates a temporary work table, and on unload it drops that table.
' cmdSeleciona_Click reopens the selection dialog and reshapes the label, the beneficiary field
' and grid column 3 from the options chosen there. DataLiquidoFolha and DataLiquidoAte read
' payment dates for the month in mskDtRef, filtered by locTipoCalculo and, unless it is 3, by
' cboSqHabilitacao. ExcluiSeleciona walks the work table, deletes matching Liquido rows, logs each
' deletion and commits at the end. State is shared through glbSQL, glbSnapShot, snpMovimento,
' dadosSelecaoFuncionario and the loc fields.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrLiquidoParcelamento
    Inherits SUControlador

    Public WithEvents cboLetra As ISUComboBox
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents lblNroDigitados As ISULabel

    ''' <summary>
    ''' Resets the same display flags that Form_Load sets, so each reopening of the dialog starts
    ''' from the same options, then copies the dialog's dtAte back into mskDtRef as mm/yyyy.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S" 'Não foi uma condição pedida, mas para unicar qual opção utilizar.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            'Seleciona pessoal que se enquadra na selecao do programa
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            ' The dialog reads and fills dadosSelecaoFuncionario; every line below depends on the
            ' values it leaves there.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtRef.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            If optMatricula.Value Then
                lblNroDigitados.Caption = "Funcionários:"
            Else
                lblNroDigitados.Caption = ""
                ' Builds a comma-separated caption from the checked situations; with 1 and 3
                ' checked it is "Ativos,Pensionistas," and the Mid below drops the trailing comma
                ' to give "Ativos,Pensionistas".
                If dadosSelecaoFuncionario.inSituacaoFuncional(1) Then lblNroDigitados.Caption = "Ativos,"
                If dadosSelecaoFuncionario.inSituacaoFuncional(2) Then lblNroDigitados.Caption += "Inativos,"
                If dadosSelecaoFuncionario.inSituacaoFuncional(3) Then lblNroDigitados.Caption += "Pensionistas,"
                If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then lblNroDigitados.Caption += "Pensão Judicial,"
                lblNroDigitados.Caption = Mid(lblNroDigitados.Caption, 1, Len6(lblNroDigitados.Caption) - 1)
            End If

            ' By registration, column 3 is hidden and the beneficiary field shows only when
            ' situation 4 is checked; otherwise column 3 shows only when dsLiquido contains "1",
            ' as the default "0,1,2" does, and optValor picks its style.
            If optMatricula.Value Then
                trgMovimento.ColumnVisible(3) = False
                trgMovimento.ColumnStyle(3) = 8226
                mskCdBeneficiario.Visible = dadosSelecaoFuncionario.inSituacaoFuncional(4)

            Else
                mskCdBeneficiario.Visible = False
                If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
                    trgMovimento.ColumnVisible(3) = True
                    If optValor.Value Then
                        trgMovimento.ColumnStyle(3) = 8226
                    Else
                        trgMovimento.ColumnStyle(3) = 34
                    End If
                Else
                    trgMovimento.ColumnVisible(3) = False
                End If
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets locDataLimite to the first dtPagamento of the ordered DISTINCT list, which is the
    ''' earliest payment still at inLiquido = 0 for the month, or to day 01 of the month when none
    ''' exists.
    ''' </summary>
    Private Sub DataLiquidoFolha()

        ' The competence is built as "01/" plus the masked month and reformatted month-first
        ' inside # date delimiters.
        glbSQL = "Select DISTINCT dtPagamento from Liquido " &
            " where dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#" &
             " and tpCalculo = " & locTipoCalculo
        ' The habilitação filter applies to every calculation type except 3.
        If locTipoCalculo <> 3 Then glbSQL &= " and sqHabilitacao = " & cboSqHabilitacao.Text
        glbSQL &= " and inLiquido = 0" &
            " order by dtPagamento"

        ' If the recordset cannot be opened, locDataLimite keeps its previous value.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            locDataLimite = glbSnapShot.Fields("dtPagamento").Value
        Else
            locDataLimite = Format6("01/" & mskDtRef.FormattedText, "dd/mm/yyyy", 0, 0)
        End If
        ' glbSnapShot is a shared global recordset, so it is closed here before any other query
        ' uses it.
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Takes the latest dtPagamento for the month whatever inLiquido is; locDataLimiteAte is only
    ''' assigned when a row comes back and otherwise keeps its previous value.
    ''' </summary>
    Private Sub DataLiquidoAte()

        glbSQL = "Select MAX(dtPagamento) dtPagamento from Liquido " &
           " where dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#" &
            " and tpCalculo = " & locTipoCalculo
        If locTipoCalculo <> 3 Then glbSQL &= " and sqHabilitacao = " & cboSqHabilitacao.Text
        glbSQL &= " order by dtPagamento"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            locDataLimiteAte = glbSnapShot.Fields("dtPagamento").Value
        End If
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Removes the current grid row from LocMovimento by shifting later entries down one slot and
    ''' shrinking the array. It assumes grid rows map to indices 1..Rows and that Rows equals the
    ''' upper bound. Example: bound 3 and RowIndex 1 move entries 2 and 3 into 1 and 2, and the grid
    ''' becomes 2 rows. In value mode the only remaining row is never removed.
    ''' </summary>
    Private Sub excluilinha()
        If optValor.Value And UBound6(LocMovimento, 1) = 1 Then Exit Sub
        If trgMovimento.RowIndex > 0 Then
            For vMarcador As Short = trgMovimento.RowIndex + 1 To trgMovimento.Rows
                LocMovimento(vMarcador - 1) = LocMovimento(vMarcador)
            Next
            ReDim Preserve LocMovimento(0 To UBound6(LocMovimento, 1) - 1)
            If UBound6(LocMovimento, 1) = 0 Then
                ' When the array empties, a fresh line is added instead of leaving the grid with
                ' no rows.
                IncluiNovaLinha()
            Else
                trgMovimento.Rows = UBound6(LocMovimento, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the Liquido rows behind every work-table row not marked with dsCor "S". Nothing
    ''' happens when the grid is empty.
    ''' </summary>
    Private Sub ExcluiSeleciona()

        If trgDataControl.Rows = 0 Then Exit Sub

        ' The close is guarded because snpMovimento may already be closed or may never have been
        ' opened.
        On Error Resume Next
        snpMovimento.Close()
        On Error GoTo 0
        glbSQL = "Select * from " & locNomeTabela
        glbSQL &= " ORDER BY cdMatricula,sqContrato "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Padrao, glbPlataforma, snpMovimento) Then Exit Sub
        If snpMovimento.EOF Then Exit Sub
        Do While Not snpMovimento.EOF
            If snpMovimento.Fields("dsCor").Value = "S" Then
            Else
                If Not IsNullOrEmpty(snpMovimento.Fields("cdMatricula").Value) Then
                    glbSQL = "DELETE from Liquido where "
                    ' Strips the hyphen before the final digit: "1234-5" has length 6, so Mid(1,
                    ' 4) gives "1234", the last character adds "5", and the result is "12345".
                    ' This assumes the hyphen is second to last.
                    If InStr(snpMovimento.Fields("cdMatricula").Value, "-") Then
                        LoccdMatricula = Mid(snpMovimento.Fields("cdMatricula").Value, 1, Len6(snpMovimento.Fields("cdMatricula").Value) - 2) & Mid(snpMovimento.Fields("cdMatricula").Value, Len6(snpMovimento.Fields("cdMatricula").Value), 1)
                    Else
                        LoccdMatricula = snpMovimento.Fields("cdMatricula").Value
                    End If
                    glbSQL &= "CdMatricula = " & LoccdMatricula
                    glbSQL &= " AND SqContrato = " & snpMovimento.Fields("Sqcontrato").Value
                    ' Only the pension types in dsLiquido are deleted, for example "0,1,2" from
                    ' Form_Load.
                    glbSQL &= " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"
                    glbSQL &= " and dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= " AND TpCalculo = " & locTipoCalculo
                    If locTipoCalculo <> 3 Then glbSQL &= " AND sqHabilitacao = " & cboSqHabilitacao.Text
                    ' Only inLiquido = 1 rows inside the two payment-date masks are removed, which
                    ' are the rows DataLiquidoFolha ignores.
                    glbSQL &= " and dtPagamento between #" & Format6(mskDataPagamento.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= " and inLiquido = 1"

                    ' The DELETE runs in session mode, so a failure jumps to Erro before
                    ' supCommitTrans is reached.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EmSessao, glbPlataforma) Then GoTo Erro
                    locDescricaoLog = "EXC Liquido - Matrícula:" & LoccdMatricula
                    locDescricaoLog &= " ;Contrato:" & snpMovimento.Fields("Sqcontrato").Value
                    locDescricaoLog &= " ;TpCalculo:" & cboTipoCalculo.Text
                    locDescricaoLog &= " ;sqHabilitacao:" & cboSqHabilitacao.Text
                    ' The log uses mskDtRef.Text, while the query uses FormattedText.
                    locDescricaoLog &= " ;dtCompetencia:" & Format6("01/" & mskDtRef.Text, "mm/dd/yyyy", 0, 0)
                    If Not supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog) Then GoTo Erro
                End If
            End If
            snpMovimento.MoveNext()
        Loop

        ' The commit runs once, after every work-table row has been processed.
        supCommitTrans()

        Screen6.MousePointer = MousePointerConstants.vbDefault
        supLimpaForm(Form)
        Exit Sub

Erro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' Result 1 retries the failing statement, result 2 clears the form, and any other result
        ' just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select

    End Sub

    Public Sub Form_Load()
        Try
            ' Binds the selection helper to the name, registration and contract controls on this
            ' form.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S" 'Não foi uma condição pedida, mas para unicar qual opção utilizar.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            'Seleciona pessoal que se enquadra na selecao do programa
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
            ' All four functional situations start checked, with -1 standing for True.
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = -1
            dadosSelecaoFuncionario.dsLiquido = "0,1,2"

            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            txtValor.Visible = False
            trgMovimento.ColumnVisible(1) = False
            trgMovimento.ColumnVisible(2) = False
            trgMovimento.ColumnVisible(3) = False
            trgMovimento.ColumnVisible(4) = False
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.ColumnVisible(10) = True
            trgMovimento.ColumnVisible(11) = True
            trgMovimento.ColumnVisible(12) = False
            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226
            trgMovimento.ColumnStyle(3) = 8226
            trgMovimento.Column(1).HelpButton = True
            trgMovimento.Column(2).HelpButton = True
            trgMovimento.Column(3).HelpButton = True
            trgMovimento.Column(6).HelpButton = True
            trgMovimento.Column(10).HelpButton = True

            ' Turns on FetchAttributes for every column of both grids.
            For vIndice As Short = 1 To trgMovimento.Columns
                trgMovimento.Column(vIndice).FetchAttributes = True
            Next
            For vIndice As Short = 1 To trgDataControl.Columns
                trgDataControl.Column(vIndice).FetchAttributes = True
            Next

            chkGera.Value = 0
            chkSubstitui.Value = 0
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            fraGera.Enabled = False

            cboTipoCalculo.AddItem("Folha Mensal", -1)
            cboTipoCalculo.AddItem("Folha Complementar", -1)
            cboTipoCalculo.AddItem("Folha Adiantamento", -1)
            cboTipoCalculo.AddItem("Férias", -1)
            cboTipoCalculo.AddItem("13° Salário Adiantamento", -1)
            cboTipoCalculo.AddItem("13° Salário Anual", -1)
            cboTipoCalculo.AddItem("13° Salário Final", -1)
            cboTipoCalculo.AddItem("Rescisão Complementar", -1)
            cboTipoCalculo.ListIndex = 0
            ' The queries read locTipoCalculo, which starts at 9 even though the combo shows its
            ' first entry.
            locTipoCalculo = 9

            cboSqHabilitacao.AddItem("1", -1)
            cboSqHabilitacao.ListIndex = 0

            ' A blank entry followed by A to Z, with the blank selected.
            cboLetra.AddItem(" ", -1)
            cboLetra.AddItem("A", -1)
            cboLetra.AddItem("B", -1)
            cboLetra.AddItem("C", -1)
            cboLetra.AddItem("D", -1)
            cboLetra.AddItem("E", -1)
            cboLetra.AddItem("F", -1)
            cboLetra.AddItem("G", -1)
            cboLetra.AddItem("H", -1)
            cboLetra.AddItem("I", -1)
            cboLetra.AddItem("J", -1)
            cboLetra.AddItem("K", -1)
            cboLetra.AddItem("L", -1)
            cboLetra.AddItem("M", -1)
            cboLetra.AddItem("N", -1)
            cboLetra.AddItem("O", -1)
            cboLetra.AddItem("P", -1)
            cboLetra.AddItem("Q", -1)
            cboLetra.AddItem("R", -1)
            cboLetra.AddItem("S", -1)
            cboLetra.AddItem("T", -1)
            cboLetra.AddItem("U", -1)
            cboLetra.AddItem("V", -1)
            cboLetra.AddItem("W", -1)
            cboLetra.AddItem("X", -1)
            cboLetra.AddItem("Y", -1)
            cboLetra.AddItem("Z", -1)
            cboLetra.ListIndex = 0 'Branco
            dadosSelecaoFuncionario.dtAte = glbDtRef
            mskDtRef.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)

            glbCdAtivo = 0

            ' The work-table name is "TMP" plus Timer6 formatted to six digits, so a value of 4521
            ' gives TMP004521.
            locNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            If Not TabelaTempCria() Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the whole work table into trgDataControl, ordered by registration and contract.
    ''' </summary>
    Private Sub MontaGrid()

        On Error Resume Next
        snpMovimento.Close()
        On Error GoTo 0
        trgDataControl.Clear()
        glbSQL = "Select * from " & locNomeTabela
        glbSQL &= " ORDER BY cdMatricula,sqContrato"
        supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Padrao, glbPlataforma, snpMovimento)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' When the table is empty the grid stays cleared, the desktop warning panel and cancel
        ' button are hidden, and the user is told there is nothing to show.
        If snpMovimento.EOF Then
            If supAmbienteDesktop() Then
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
            End If
            supSMsgBox("Não há dados a serem consultados!", 48)
            snpMovimento.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' snpMovimento stays open while it is bound to the grid; Form_Unload closes it.
        trgDataControl.Recordset = snpMovimento
        trgDataControl.Refresh(0)
    End Sub

    ''' <summary>
    ''' Restores inMostraSituacaoFuncional on the shared selection data, then closes the recordset,
    ''' drops the work table and finalizes the helper.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"

        ' Resume Next lets a failure in any step still allow the later cleanup steps to run.
        On Error Resume Next
        snpMovimento.Close()
        TabelaTempDestroi()
        SelecaoFuncionario.Finalize()

    End Sub

End Class
