' Drives a screen that imports variable-movement records from an integration file, using saved
' formatting definitions kept under table code 1. Form_Load fills the combos, sets field 1 of both
' import field tables to type 4, loads calendar, verba and absence data, reads blocking limits and
' may create a temporary table that Form_Unload drops. The three navigation buttons query
' ImportacaoOrigem, write the chosen code into mskcdFormatacao and call LeituraFormatacao to fill
' the rest of the screen. sbbButtonBar_Limpa resets the screen, closes any open files and empties
' the grid arrays, while HabilitaCampos locks the header once a formatting is shown.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.DAO

Partial Public Class clrImportacaoMv
    Inherits SUControlador


    ''' <summary>
    ''' Items are added in Form_Load in the order Normal, Crédito, Débito, Informado, and ListIndex
    ''' 0 (Normal) is set again on load and on every reset.
    ''' </summary>
    Public WithEvents cboInRetificacao As ISUComboBox
    ''' <summary>
    ''' Enabled by HabilitaCampos only when the delimited text format (ListIndex 0) is selected; its
    ''' backing array is emptied on reset.
    ''' </summary>
    Public WithEvents tgrArquivoIntegracao As ISUGrid
    Public WithEvents fraDatas As ISUFrame
    Public WithEvents lblComum1 As ISULabel
    Public WithEvents cmdPrimeiraFormatacao As ISUCommandButton
    Public WithEvents cmdProximaFormatacao As ISUCommandButton
    Public WithEvents cmdUltimaFormatacao As ISUCommandButton
    ''' <summary>
    ''' Disabled both in Form_Load and in HabilitaCampos.
    ''' </summary>
    Public WithEvents lblComum5 As ISULabel

    ''' <summary>
    ''' Returns the screen to the state for typing a new formatting code: header fields unlocked,
    ''' defaults ";" and "/" restored, grids emptied, open files closed and the first tab shown.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        mskcdFormatacao.Enabled = True
        lblComum3.Enabled = True
        cboFormatoDataO.Enabled = True
        chkAno4Digitos.Enabled = True
        txtinDelimitadorData.Enabled = True
        fraDatas.Enabled = True
        ' These actions need a loaded formatting, so they stay off until HabilitaCampos turns them
        ' back on.
        sbbButtonBar.Buttons("Importa").Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        sbbButtonBar.Buttons("Imprime").Enabled = False
        sbbButtonBar.Buttons("Campos").Enabled = False
        cboInRetificacao.ListIndex = 0

        cboTipoFormatacao.Enabled = True
        lblComum1.Enabled = True
        ' ListIndex -1 leaves the combo with nothing selected instead of its first item.
        cboTipoFormatacao.ListIndex = -1
        cboFormatoDataO.ListIndex = -1
        chkAno4Digitos.Value = 0
        txtSeparadorCampo.Enabled = True
        mskcdFormatacao.Clear()
        txtdsFormatacao.Clear()
        txtSeparadorCampo.Text = ";"
        txtinDelimitadorData.Text = "/"
        mskNrSequencia.Clear()
        lblTpCalculo.Caption = ""
        lblSqCalculo.Caption = ""
        lblData.Caption = ""

        chkNmCamposPrimeiraLinha.Enabled = True
        chkNmCamposPrimeiraLinha.Value = 0

        txtNMArquivoIntegracao.Enabled = True
        txtNMArquivoIntegracao.Clear()

        tgrTabelaDB.Enabled = False
        tgrArquivoIntegracao.Enabled = False
        ' ReDim to (0) leaves a one-element array, while the grid's Rows is set to 0 to show no
        ' rows.
        ReDim TabTabelaDBArquivo(0)
        tgrTabelaDB.Rows = 0
        tgrTabelaDB.Refresh(0)
        ReDim TabArquivoIntegracao(0)
        tgrArquivoIntegracao.Rows = 0
        tgrArquivoIntegracao.Refresh(0)

        ' Only the flag is cleared here; no recordset is closed at this point.
        If glbDynasetAberto Then
            glbDynasetAberto = 0
        End If

        If glbArqIntegracaoAberto Then
            glbArqIntegracaoAberto = 0
            ' Errors from closing are ignored so the reset can go on, and Err.Number = 0 discards
            ' them; Resume Next stays in force for the rest of the procedure.
            On Error Resume Next
            VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0
        End If

        If glbArqErrosAberto Then
            glbArqErrosAberto = 0
            On Error Resume Next
            VB6FileMethods.FileClose6(locNumeroArquivoErro)
            Err.Number = 0
        End If
        lblCritica.Caption = ""

        txtArquivoRetorno.Clear()

        ' Retornar TabStrip para o primeiro registro
        TrocaTab(picPrincipal, 0)

        supVoltaCampo(mskcdFormatacao)
    End Sub

    ''' <summary>
    ''' Takes the lowest code because the query sorts ascending and the first row is read. A failed
    ''' query and an empty result both show "Tabela vazia.", but only the empty result sends focus
    ''' back to the code field. The button is switched on again only after LeituraFormatacao runs.
    ''' </summary>
    Public Sub cmdPrimeiraFormatacao_Click()
        Try
            cmdPrimeiraFormatacao.Enabled = False
            glbSQL = "SELECT * from ImportacaoOrigem where cdTabela = 1 order by CdFormatacao "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela vazia.", 48)
                Exit Sub
            End If
            If snpWork.EOF Then
                supSMsgBox("Tabela vazia.", 48)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If
            mskcdFormatacao.Text = snpWork("cdFormatacao").Value
            ' LeituraFormatacao reads the formatting whose code was just placed in
            ' mskcdFormatacao; its result goes into Y.
            Y = LeituraFormatacao()
            cmdPrimeiraFormatacao.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rows with a code at or above the current one are selected, so the first row is normally the
    ''' current code itself and MoveNext steps past it. Example: codes 3, 5, 8 with 5 shown give
    ''' rows 5 and 8, and MoveNext lands on 8. With an empty field Val gives 0, every row is
    ''' returned and MoveFirst picks 3.
    ''' </summary>
    Public Sub cmdProximaFormatacao_Click()
        Try
            cmdProximaFormatacao.Enabled = False

            glbSQL = "SELECT * from ImportacaoOrigem WHERE cdTabela = 1 and CdFormatacao >= " & Val(mskcdFormatacao.Text) & " order by CdFormatacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela vazia.", 48)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If
            If snpWork.EOF Then
                supSMsgBox("Tabela vazia.", 48)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If
            If mskcdFormatacao.Text = "" Then
                snpWork.MoveFirst()
            Else
                snpWork.MoveNext()
            End If
            ' Stepping past the end (8 shown in the example gives only row 8) falls back to the
            ' last row, so the highest code stays displayed.
            If snpWork.EOF Then
                snpWork.MoveLast(0)
            End If
            mskcdFormatacao.Text = snpWork("cdFormatacao").Value
            Y = LeituraFormatacao()
            cmdProximaFormatacao.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sorts descending so the first row holds the highest code.
    ''' </summary>
    Public Sub cmdUltimaFormatacao_Click()
        Try
            cmdUltimaFormatacao.Enabled = False
            glbSQL = "SELECT * from ImportacaoOrigem where cdTabela = 1 order by CdFormatacao DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela vazia.", 48)
                Exit Sub
            End If
            If snpWork.EOF Then
                supSMsgBox("Tabela vazia.", 48)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If
            mskcdFormatacao.Text = snpWork("cdFormatacao").Value
            Y = LeituraFormatacao()
            cmdUltimaFormatacao.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            funcDAO = New FuncionarioDAO(glbDatabaseEmpresaODBC)

            Call ajustaPropriedadesPadrao(Me.Form)

            loccdCritica = 0
            lblComum5.Enabled = False
            locPrimeiraVez = True

            glbDynasetAberto = 0
            glbArqIntegracaoAberto = 0
            glbArqErrosAberto = 0

            locProcessoCancelado = 0


            cboTipoFormatacao.AddItem("Texto delimitado", -1)
            cboTipoFormatacao.AddItem("Texto tamanho fixo", -1)


            cboTabela.AddItem("MovimentoVariavel", -1)
            cboTabela.ListIndex = 0

            cboFormatoDataO.AddItem("DMA", -1)
            cboFormatoDataO.AddItem("DAM", -1)
            cboFormatoDataO.AddItem("MDA", -1)
            cboFormatoDataO.AddItem("MAD", -1)
            cboFormatoDataO.AddItem("ADM", -1)
            cboFormatoDataO.AddItem("AMD", -1)
            cboFormatoDataO.AddItem("AM", -1)
            cboFormatoDataO.AddItem("MA", -1)
            cboFormatoDataO.AddItem("DM", -1)
            cboFormatoDataO.AddItem("MD", -1)

            cboInRetificacao.AddItem("Normal", -1)
            cboInRetificacao.AddItem("Crédito", -1)
            cboInRetificacao.AddItem("Débito", -1)
            cboInRetificacao.AddItem("Informado", -1)
            cboInRetificacao.ListIndex = 0

            If supAmbienteDesktop() Then
                CObj(picPrincipal).Left = 60
                CObj(picPrincipal).Top = 910
                CObj(picPrincipal).Width = 9495
                CObj(picPrincipal).Height = 3555
            End If

            ' Runs on every load, forcing tpCampo 4 for field 1 of table 1 in both the destination
            ' and origin field tables; a failure leaves the rest of the load undone.
            glbSQL = "update ImportacaoDestinoCampo set tpCampo = 4 where cdCampo = 1 " & "and cdTabela = 1 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

            glbSQL = "update ImportacaoOrigemCampo set tpCampo = 4 where cdCampo =1 " & "and cdTabela = 1 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

            CarregaLocArrayInstalacaoCalendario(" not in(1,7)")

            CarregaLocArrayVerba()

            glbSQL = "Select * from Ausencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

            LocVerbasFaltas = ""

            ' Builds an "@"-terminated list of four-digit verba codes from the Ausencia rows in
            ' glbSnapShot; codes 12 and 305 give "0012@0305@".
            While Not glbSnapShot.EOF
                LocVerbasFaltas = LocVerbasFaltas & VB6Methods.Format6(glbSnapShot("cdVerbaHorasDia").Value, "0000", 0, 0) & "@"
                glbSnapShot.MoveNext()
            End While

            glbSQL = "Select * from ImportacaoParLimitesBloqueio"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
            ' The limits are set only when a row exists; with an empty table the earlier values
            ' are kept.
            If Not snpWork.EOF Then
                locNrDiasFaltaBloqueio = snpWork("nrLimiteBloqueioFalta").Value
                locNrDiasAfastamentoBloqueio = snpWork("nrLimiteBloqueioAfast").Value
            End If

            If funVerificaParFalta() Or funVerificaParAfastamento() Then
                ' The name comes from the seconds since midnight, padded to six digits: 3723 gives
                ' "TMP003723". The table is created only when either parameter check succeeds.
                locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                CriaTabelaTemp()
            End If
            ' Closes glbSnapShot, which still holds the Ausencia rows read above.
            glbSnapShot.Close()

            ' Sets the width of each import column by field name, such as 7 for the registration
            ' number and 11 for the CPF.
            glfTamanhoCampos.Fields("cdmatricula").AsInteger = 7
            glfTamanhoCampos.Fields("sqcontrato").AsInteger = 2
            glfTamanhoCampos.Fields("dtcompetencia").AsInteger = 10
            glfTamanhoCampos.Fields("cdverba").AsInteger = 4
            glfTamanhoCampos.Fields("inRetificacao").AsInteger = 1
            glfTamanhoCampos.Fields("vlmovimento").AsInteger = 12
            glfTamanhoCampos.Fields("nrcpf").AsInteger = 11
            glfTamanhoCampos.Fields("vlcomplemento").AsInteger = 8

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the temporary table from the work database and ignores the result, so an unload still
    ''' completes when the table was never created.
    ''' </summary>
    Private Sub DestroiTabelaTemp()
        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Only the first paint does work: it clears the form and runs the cell-change handling on both
    ''' grids; later paints do nothing.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me.Form)
                supTGCellChange(tgrTabelaDB)
                supTGCellChange(tgrArquivoIntegracao)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes both files and drops the temporary table, ignoring errors; Cancel is never set, so
    ''' the unload always proceeds.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        VB6FileMethods.FileClose6(locNumeroArquivo)
        VB6FileMethods.FileClose6(locNumeroArquivoErro)
        DestroiTabelaTemp()
    End Sub


    ''' <summary>
    ''' Returns nonzero when MovimentoVariavel already holds the same verba for this registration,
    ''' contract, calculation type, sequence and competence date under a different integration
    ''' sequence. It returns 0 when the query fails or finds nothing; True stored in a Short becomes
    ''' -1.
    ''' </summary>
    Private Function FunVerificaVerbaFaltas(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PtpCalculo As Short, ByVal PsqCalculo As Short, ByVal PSqIntegracao As Short, ByVal PData As String, ByVal PcdVerba As Short) As Short
        FunVerificaVerbaFaltas = 0
        glbParametro = "Select * from MovimentoVariavel"
        glbParametro = glbParametro & " where cdMatricula =" & PMatricula
        glbParametro = glbParametro & " and sqContrato =" & PContrato
        glbParametro = glbParametro & " and tpCalculo =" & PtpCalculo
        glbParametro = glbParametro & " and sqHabilitacao =" & PsqCalculo
        glbParametro = glbParametro & " and SqIntegracao <> " & PSqIntegracao
        glbParametro = glbParametro & " and CdVerba = " & PcdVerba
        ' The date is written as #mm/dd/yyyy#, whatever format PData came in.
        glbParametro = glbParametro & " and DtCompetencia =#" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            FunVerificaVerbaFaltas = True
        End If
        glbSnapShot.Close()

    End Function


    ''' <summary>
    ''' Called once a formatting is shown. For fixed-width text (ListIndex 1) it hides grid column 2
    ''' and moves to column 3; otherwise it shows column 2 with style 34. It then locks the header
    ''' fields and enables the grids. Import and save follow supPermiteGravacao, while print and
    ''' Campos are turned on only when a code is present.
    ''' </summary>
    Private Sub HabilitaCampos()
        If cboTipoFormatacao.ListIndex = 1 Then
            tgrTabelaDB.ColumnVisible(2) = False
            tgrTabelaDB.ColumnIndex = 3
        Else
            tgrTabelaDB.ColumnVisible(2) = True
            tgrTabelaDB.ColumnStyle(2) = 34
        End If

        sbbButtonBar.Buttons("Importa").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        cboTabela.Enabled = False
        lblComum5.Enabled = False
        cboTipoFormatacao.Enabled = False
        lblComum1.Enabled = False
        txtSeparadorCampo.Enabled = False
        chkNmCamposPrimeiraLinha.Enabled = False
        tgrTabelaDB.Enabled = True
        tgrArquivoIntegracao.Enabled = (cboTipoFormatacao.ListIndex = 0)
        If Not IsNullOrEmpty(mskcdFormatacao.Text) Then
            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Campos").Enabled = True
        End If
    End Sub

End Class
