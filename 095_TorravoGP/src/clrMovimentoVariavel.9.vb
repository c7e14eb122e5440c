' Edits one employee's variable payroll movements for a competence month and calculation type,
' keeping the grid rows in module-level arrays shared by every routine here. Form_Load prepares
' the grids, combos, employee selector and a temporary table, and collects the absence verba codes
' and the duplicate-movement setting. Form_Paint clears the form once, on the first paint after
' load. FuncionarioEspecifico reads the MovimentoVariavel rows for the selected employee into
' glfMovimento, keeps a parallel copy in glfArrayAnterior, then appends a blank line and sizes the
' grid. Form_Unload closes the recordsets and drops the temporary table.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

    Public WithEvents txtCdMatricula As SUControls.ISUMask
    ''' <summary>
    ''' Filled in Form_Load from glfTpCalculoImprime and the reference date, in the same way as
    ''' cboSqCalculo.
    ''' </summary>
    Public WithEvents cboSqCalculoImprime As SUControls.ISUComboBox
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    ''' <summary>
    ''' Hidden in Form_Load together with cboInRetificacao.
    ''' </summary>
    Public WithEvents lblRetificacao As SUControls.ISULabel

    ''' <summary>
    ''' Runs the one-time setup in a single Try, so any exception is passed to supTrataErro and
    ''' skips the remaining setup steps.
    ''' </summary>
    Public Sub Form_Load()
        Dim contador As Short

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' The selector receives the name, registration and contract controls, so these three
            ' are filled together.
            SelecaoFuncionario = New clsSelecionarFuncionario(MyBase.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ' Form_Paint reads this flag so the form is cleared only on its first paint.
            glfPrimeiraVez = True

            ' Val of the company field, converted to Short; this value decides further down
            ' whether grid column 12 is hidden.
            glfUtilizaAtoLegal = CShort(Val(BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "inUtilizaAtoLegal", "")))
            ajustaPropriedadesPadrao(MyBase.Form)

            ' The cell-editing controls start hidden and the cmdAtoLegal button starts disabled.
            mskcdVerba.Visible = False
            txtValor.Visible = False
            cmdAtoLegal.Visible = False
            cmdAtoLegal.Enabled = False

            ' Grid columns are addressed from 1, as the FetchAttributes loops below also show.
            trgMovimento.ColumnVisible(1) = False
            trgMovimento.ColumnVisible(2) = False
            trgMovimento.ColumnVisible(3) = False
            trgMovimento.ColumnVisible(4) = False
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.Column(6).Width = 37
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.Column(10).Width = 12
            trgMovimento.ColumnVisible(11) = False
            trgMovimento.ColumnVisible(13) = False

            If Not glfUtilizaAtoLegal Then trgMovimento.ColumnVisible(12) = False

            ' Columns 1 and 2 get a fixed style code, and together with column 5 they get help
            ' buttons.
            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226

            trgMovimento.Column(1).HelpButton = True
            trgMovimento.Column(2).HelpButton = True
            trgMovimento.Column(5).HelpButton = True

            ' FetchAttributes is set on every column from 1 to the grid's Columns count, for both
            ' grids.
            For contador = 1 To trgMovimento.Columns
                trgMovimento.Column(contador).FetchAttributes = True
            Next

            For contador = 1 To trgDataControl.Columns
                trgDataControl.Column(contador).FetchAttributes = True
            Next

            trgDataControl.ColumnVisible(1) = True
            trgDataControl.ColumnVisible(2) = True
            trgDataControl.ColumnVisible(3) = True
            trgDataControl.ColumnVisible(4) = True
            trgDataControl.ColumnVisible(5) = False
            trgDataControl.ColumnVisible(6) = False
            trgDataControl.ColumnVisible(7) = True
            trgDataControl.ColumnVisible(8) = True
            trgDataControl.ColumnVisible(9) = True
            trgDataControl.ColumnVisible(11) = False

            ' The generation options start unchecked, and they and their frame start disabled.
            chkGera.Value = 0
            chkSubstitui.Value = 0
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            fraGera.Enabled = False

            txtValorDe.Visible = False
            txtValorAte.Visible = False

            ' Resets the verba array to indices 0..2 by 0 before a new line is added, so trgVerbas
            ' shows only that line.
            ReDim glfVerbas(2, 0)

            trgVerbas.Rows = 0
            Call IncluiNovaLinhaVerba()
            trgVerbas.Enabled = True

            trgVerbas.Refresh(0)

            ' The items are added in this order, so ListIndex 0 to 3 are Normal, Crédito, Débito
            ' and Informado.
            Call cboInRetificacao.AddItem("Normal", -1)
            Call cboInRetificacao.AddItem("Crédito", -1)
            Call cboInRetificacao.AddItem("Débito", -1)
            Call cboInRetificacao.AddItem("Informado", -1)

            cboInRetificacao.Visible = False
            lblRetificacao.Visible = False

            ' The reference date is both the selection's upper date and the initial competence,
            ' shown as "mm/yyyy".
            dadosSelecaoFuncionario.dtAte = glbDtRef
            mskDtMov.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
            mskDataDe.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
            'Verifica e preenche as combos de tipo de cálculo de acordo com os dados da tabela TabelaTPCalculo

            cboTpCalculoCarregarTabela(cboTpCalculo, glfTpCalculo, contador, False)

            cboTpCalculo.ListIndex = contador
            Call cboSqCalculoCarregarTabela(cboSqCalculo, glfTpCalculo, glbDtRef)

            'Verifica e preenche as combos de tipo de cálculo de acordo com os dados da tabela TabelaTPCalculo
            cboTpCalculoCarregarTabela(cboTpCalculoImprime, glfTpCalculoImprime, contador, False)

            cboTpCalculoImprime.ListIndex = contador
            cboSqCalculoCarregarTabela(cboSqCalculoImprime, glfTpCalculoImprime, glbDtRef)

            CarregaLocArrayInstalacaoCalendario(" not in(1,7)")

            Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)

            ' Timer is seconds since midnight formatted to six digits, so 45296.7 becomes
            ' "TMP045297", a name that varies with load time.
            glfNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' If the temporary table cannot be created, the rest of the setup is skipped.
            If Not TabelaTempCria() Then Exit Sub
            glfNomeTabela2 = ""

            ' Builds a list of four-digit codes, each followed by "@", from cdVerbaHorasDia; codes
            ' 12 and 305 give "0012@0305@", and an empty table leaves "".
            glbSQL = "Select * from Ausencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShotModoLeitura, glbPlataforma) Then Exit Sub

            glfVerbasFaltas = ""
            While Not glbSnapShot.EOF
                glfVerbasFaltas = glfVerbasFaltas & VB6Methods.Format6(glbSnapShot("cdVerbaHorasDia").Value, "0000", 0, 0) & "@"
                glbSnapShot.MoveNext()
            End While

            glbSnapShot.Close()

            glfMovimentoDuplicado = False

            ' Only the first row is read; if there are no rows, glfMovimentoDuplicado stays False.
            ' The return value of supCreateRecordset is not checked here.
            glbSQL = "SELECT  * FROM InstalacaoMovimento"
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShotModoLeitura, glbPlataforma)
            If Not glbSnapShot.EOF Then
                If glbSnapShot("inCriticaMovimentoDuplicado").Value Then glfMovimentoDuplicado = True
            End If
            glbSnapShot.Close()

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            ' The active code and the fixed-movement rejection flag start at zero;
            ' FuncionarioEspecifico resets them again on each load.
            glbCdAtivo = 0

            glfRejeitarFuncMovFixo = 0
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the form once, on the first paint after load, using the flag set in Form_Load.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If glfPrimeiraVez = True Then
                glfPrimeiraVez = False
                supLimpaForm(MyBase.Form)
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets every cleanup step run even if an earlier one fails, such as
    ''' closing a recordset that was never opened.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        'Destroi os snapshots abertos durante o processo
        On Error Resume Next
        snfDataControl.Close()
        snfMovimento.Close()
        SelecaoFuncionario.Finalize()
        TabelaTempDestroi()
        'Da mensagem de erro ao tentar destruir um objeto
    End Sub

    ''' <summary>
    ''' Loads the current employee's movements for the chosen calculation type and competence month
    ''' into glfMovimento and glfArrayAnterior, then fills the grid and sets the Grava and Exclui
    ''' buttons.
    ''' </summary>
    Private Sub FuncionarioEspecifico()
        Dim snfGeral As VBLibrary.DAORecordset
        Dim intContVerba As Object
        Dim intContFaltas As Object
        Dim strVerbasFaltas As Object
        Dim datRescisao As Object
        Dim intFuncFichaRegistro As Short

        Dim inRescisaoComplementar As Boolean

        glfRejeitarFuncMovFixo = 0

        'apos instalacao do sistema, usu?io pode cancelar o processamento da rotina
        glbCdAtivo = 0
        datRescisao = supSelRescisao(glfCdMatricula, mskSqContrato.Text, dadosSelecaoFuncionario.dtAte)

        ' True when no rescission date is returned for the period but the employee record still
        ' has a dtRescisao.
        inRescisaoComplementar = datRescisao = "" And BuscaInformacaoFuncionario(glfCdMatricula, mskSqContrato.Text, "dtRescisao") <> ""

        ' A nonzero result marks every row "Sim" in field 15 and disables the Grava and Exclui
        ' buttons further down.
        intFuncFichaRegistro = BuscaValorFicha(glfCdMatricula, mskSqContrato.Text, "01/" & mskDtMov.FormattedText)

        ' Both arrays are laid out as (field, row) with row 0 left empty, so the upper bound of
        ' dimension 2 equals the number of rows. Only the last dimension can grow with ReDim
        ' Preserve, which is why rows come second.
        ReDim glfMovimento(16, 0)
        ReDim intContVerba(0)
        ReDim intContFaltas(0)
        ReDim strVerbasFaltas(0)

        ReDim glfArrayAnterior(16, 0)

        ' The filter values are joined into the SQL text as they stand, with the registration
        ' unquoted.
        glbSQL = "Select * from MovimentoVariavel where cdMatricula = " & glfCdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " and TpCalculo = " & glfTpCalculo
        ' The first of the month plus one month, minus one day, gives the month's last day, so a
        ' February competence ends on the 28th or 29th. Dates are written as mm/dd/yyyy between #
        ' signs.
        glbSQL = glbSQL & " and dtCompetencia Between #" & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"

        If optMatricula.Value = True Then
            ' Dots are removed before Val, so "1.234" becomes 1234, and only rows with no
            ' accumulated months (null or 0) are read.
            glbSQL = glbSQL & " and sqHabilitacao = " & Val(Replace((cboSqCalculo2.Text), ".", ""))
            glbSQL = glbSQL & " and (nrMesesAcumulados is null"
            glbSQL = glbSQL & " or nrMesesAcumulados = 0)"
        Else
            ' Without optRendimentos there is no filter on accumulated months; with it, only rows
            ' with accumulated months above 0 are read.
            glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            If optRendimentos.Value = True Then
                glbSQL = glbSQL & " and nrMesesAcumulados > 0"
            End If
        End If

        glbSQL = glbSQL & " order by cdVerba, InRetificacao, SqIntegracao, SqMovimento"
        ' If the query fails, the grid shows only the blank line that IncluiNovaLinha adds.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShotModoLeitura, glbPlataforma, snfGeral) Then
            Call IncluiNovaLinha()

            trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 2)
            If VB6ArrayMethods.UBound6(glfMovimento, 2) > 0 Then
                supTGPosicionaUltimaLinha(trgMovimento)
            End If
        Else

            If Not snfGeral.EOF Then
                While Not snfGeral.EOF
                    ' Each record grows both arrays by one row, so the row index in both arrays is
                    ' always the current upper bound.
                    ReDim Preserve glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2) + 1)
                    ReDim Preserve glfArrayAnterior(16, VB6ArrayMethods.UBound6(glfArrayAnterior, 2) + 1)
                    glfMovimento(1, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snfGeral("cdMatricula").Value
                    glfMovimento(2, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snfGeral("Sqcontrato").Value
                    ' These are overwritten from every row; since the query filters on the same
                    ' registration and contract, the values stay the same.
                    glfCdMatricula = snfGeral("cdMatricula").Value
                    mskSqContrato.Text = snfGeral("Sqcontrato").Value
                    glfNomePessoa = ProcuraPessoa(glfCdMatricula)
                    glfMovimento(3, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfNomePessoa
                    glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snfGeral("tpCalculo").Value
                    glfMovimento(5, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snfGeral("sqIntegracao").Value
                    glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snfGeral("sqMovimento").Value
                    glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snfGeral("cdVerba").Value

                    ' Turns the "R" lookup letter into a five-character label, with "Verif" for
                    ' any other letter, and prefixes it to the "A" lookup in field 8.
                    Select Case Procuraverba(CShort(snfGeral("cdVerba").Value), "R")
                        Case "D"
                            glbItemSelect = "Dias "
                        Case "H"
                            glbItemSelect = "Horas"
                        Case "V"
                            glbItemSelect = "Valor"
                        Case "P"
                            glbItemSelect = "Perc."
                        Case "U"
                            glbItemSelect = "Unid."
                        Case Else
                            glbItemSelect = "Verif"
                    End Select

                    glfMovimento(8, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glbItemSelect & " " & Procuraverba(CShort(snfGeral("cdVerba").Value), "A")

                    ' The stored "B" is shown as blank; every other value is shown as it is.
                    glfMovimento(9, VB6ArrayMethods.UBound6(glfMovimento, 2)) = If(snfGeral("inRetificacao").Value = "B", "", snfGeral("inRetificacao").Value)

                    ' Formatted with two decimals and thousands grouping, so 1234.5 becomes
                    ' "1,234.50" with the machine's separators.
                    glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2)) = VB6Methods.Format6(snfGeral("vlMovimento").Value, "###,##0.00", 0, 0)

                    glfMovimento(13, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snfGeral("nrMesesAcumulados").Value

                    ' A null complement is stored as a single space, not as Nothing.
                    If Not IsNull(snfGeral("vlComplemento").Value) Then
                        glfMovimento(10, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snfGeral("vlComplemento").Value
                    Else
                        glfMovimento(10, VB6ArrayMethods.UBound6(glfMovimento, 2)) = " "
                    End If
                    If intFuncFichaRegistro Then
                        glfMovimento(15, VB6ArrayMethods.UBound6(glfMovimento, 2)) = "Sim"
                    Else
                        glfMovimento(15, VB6ArrayMethods.UBound6(glfMovimento, 2)) = "Não"
                    End If

                    ' Rows with a nonzero IdCalculoRetroFuncionarioPagto are flagged 1 in field 16
                    ' and clear glfPodeExcluirTodos; this routine never sets it back to True.
                    If CInt(snfGeral("IdCalculoRetroFuncionarioPagto").Value) <> 0 Then
                        glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2)) = 1
                        glfPodeExcluirTodos = False
                    Else
                        glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2)) = 0
                    End If

                    'Ajusta vetor das linhas gravadas para
                    'ser utilizado caso o usuário saia da rotina
                    'sem gravar ou cancelar as alterações.
                    glfArrayAnterior(1, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(1, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    ' The copy covers fields 1 to 11, 13, 15 and 16; fields 12 and 14 are not
                    ' copied.
                    glfArrayAnterior(2, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(2, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(3, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(3, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(4, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(5, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(5, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(6, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(7, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(8, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(8, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(9, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(9, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(10, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(10, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(11, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(15, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(15, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(13, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(13, VB6ArrayMethods.UBound6(glfMovimento, 2))
                    glfArrayAnterior(16, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2))

                    snfGeral.MoveNext()
                End While
            End If

            'Inclui uma linha em branco na exibição do grid.
            Call IncluiNovaLinha()

            ' The row count is read after the blank line is appended, so the grid includes that
            ' line.
            trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 2)

            If VB6ArrayMethods.UBound6(glfMovimento, 2) > 0 Then
                supTGPosicionaUltimaLinha(trgMovimento)
            End If
            ' Lets pending UI events run before the button states are changed.
            VB6Methods.DoEvents6()
            If intFuncFichaRegistro Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            Else
                ' When no ficha value applies and glfInCalculoFechado is False, the buttons keep
                ' their current state.
                If glfInCalculoFechado Then
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
                End If
            End If
            ' snfGeral is closed only on this branch, where the query succeeded.
            snfGeral.Close()
        End If
    End Sub

End Class
