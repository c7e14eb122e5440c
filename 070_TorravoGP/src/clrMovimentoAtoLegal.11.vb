' Sets up and tears down the screen that records legal-act movements per employee. Form_Load
' builds the employee selector and reads the act number mask from InstalacaoAtoLegal into the glf
' mask fields. It then lays out controls, configures the grids and seeds three auxiliary grids
' with one blank row each. It also creates a temporary table named from the clock and adds report
' 210's parameters when they are absent. Form_Unload closes the recordsets, drops the temporary
' table through TabelaTempDestroi and finalizes the selector that Form_Load created, so Load must
' run first.
#Region "Imports"
Imports GP.SELECAOFUNCIONARIO
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
#End Region
Partial Public Class clrMovimentoAtoLegal
    Inherits SULibrary.SUControlador

#Region "Variaveis"



#End Region

#Region "Controles"

#End Region

    Public Sub Form_Load()

        SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
        ajustaPropriedadesPadrao(Form)
        MaximizaForm(Form)

        Dim snp As DAORecordset
        Dim darVez_SQL As String

        darVez_SQL = "SELECT * " & vbNewLine &
                    "                        FROM InstalacaoAtoLegal"

        ' A failed query ends the load here, so the grids, the dates and the temporary table are
        ' never set up.
        If Not supCreateRecordset(darVez_SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, snp) Then Exit Sub

        ' These defaults stay in place when InstalacaoAtoLegal has no row or its mask has no dot,
        ' which leaves masking off.
        glfDsMascaraAto = "0"
        glfMascaraEdicao = "0"
        glfUsaMascara = 0
        If (Not snp.EOF) Then
            glfDsMascaraAto = snp!dsMascara.Value
            If InStr(glfDsMascaraAto, ".") Then
                ' For a mask "999.99", InStr gives 4, so the first 2 characters "99" are kept and
                ' TrocaMascara receives "9.99" from position 3 onward. The next line then turns
                ' the stored mask into "999,99".
                glfMascaraEdicao = Mid(glfDsMascaraAto, 1, InStr(glfDsMascaraAto, ".") - 2) & TrocaMascara(Mid(glfDsMascaraAto, InStr(glfDsMascaraAto, ".") - 1, VB6Methods.Len6(glfDsMascaraAto)))
                Mid(glfDsMascaraAto, InStr(glfDsMascaraAto, "."), 1) = ","
                glfUsaMascara = True
            End If
        End If
        snp.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glfPrimeiraVez = True

        ' From here on, errors are skipped silently, so a failing control property leaves that
        ' control as it was.
        On Error Resume Next
        Dim iIndice As Int16
        If supAmbienteDesktop() Then
            fraObservacao.Top = 161
            fraObservacao.Left = 1
            fraObservacao.Height = Form.Height
            fraObservacao.Width = Form.Width
            fraImprime.Top = (Form.Height - fraImprime.Height) / 2
            fraImprime.Left = (Form.Width - fraImprime.Width) / 2
            pnlAviso.Top = (Form.Height - pnlAviso.Height) / 2
            pnlAviso.Left = (Form.Width - pnlAviso.Width) / 2
            pnlAviso.BackColor = VB6Support.FromOleColor6(8454143)
            pnlAviso.ForeColor = Color.Blue
            cmdCancelaProcesso.Top = pnlAviso.Top
            cmdCancelaProcesso.Left = pnlAviso.Left + pnlAviso.Width
            mskcdTipoAto.Top = txtNmFuncionario.Top
            mskdtInicioMovto.Top = mskDtInicioValidade.Top
            ' Only the last assignment counts, so the final Left is 2640 plus the control's own
            ' width.
            mskdtInicioMovto.Left = 1920
            mskdtInicioMovto.Left = 2640
            mskdtInicioMovto.Left = mskdtInicioMovto.Left + mskdtInicioMovto.Width
            mskcdTipoAto.Top = txtNmFuncionario.Top
        End If

        mskcdTipoAto.Visible = False
        mskcdTipoEfetividade.Visible = False
        mskcdTipoEfetividade.Visible = False
        mskDtInicioValidade.Visible = False
        mskDtFinalValidade.Visible = False
        mskDtFinalValidade.Visible = False
        mskdtInicioMovto.Visible = False
        msknrOcor.Visible = False
        cmdAtoLegal.Visible = False
        cmdAtoLegal.Enabled = False
        mskcdTipoDocumento.Visible = False
        mskdtInicioMovto.Text = glbDtRef

        trgMovimento.ColumnVisible(1) = False
        trgMovimento.ColumnVisible(2) = False
        trgMovimento.ColumnVisible(3) = False
        trgMovimento.ColumnVisible(4) = True
        trgMovimento.ColumnVisible(5) = True
        trgMovimento.ColumnVisible(6) = True
        trgMovimento.ColumnVisible(7) = True
        trgMovimento.ColumnVisible(8) = True
        trgMovimento.ColumnVisible(9) = True
        trgMovimento.ColumnVisible(10) = True
        trgMovimento.ColumnVisible(15) = False
        trgMovimento.ColumnVisible(16) = False

        trgDataControl.ColumnVisible(15) = False
        trgDataControl.ColumnVisible(16) = False


        trgMovimento.Column(1).HelpButton = True
        trgMovimento.Column(4).HelpButton = True
        trgMovimento.Column(6).HelpButton = True
        trgMovimento.Column(8).HelpButton = True
        trgMovimento.Column(10).HelpButton = True
        trgMovimento.Column(11).HelpButton = True
        trgMovimento.Column(14).HelpButton = True
        trgMovimento.Column(15).HelpButton = False

        trgMovimento.ColumnStyle(1) = 8226

        trgMovimento.Column(2).Editable = False
        ' FetchAttributes is turned on for every column, from 1 through the grid's Columns count,
        ' in both grids.
        For iIndice = 1 To trgMovimento.Columns
            trgMovimento.Column(iIndice).FetchAttributes = True
        Next iIndice
        For iIndice = 1 To trgDataControl.Columns
            trgDataControl.Column(iIndice).FetchAttributes = True
        Next iIndice

        trgMovimento.Column(17).Scrollbar = sugScrollbarNone
        chkGera.Value = False
        chkGera.Enabled = False
        fraGera.Enabled = False

        ' Each auxiliary array is cut back to one element and its grid is emptied before
        ' IncluiNovaLinha adds a single blank row.
        ReDim glfTipoEfetividade(0)
        trgOcorrencias.Rows = 0
        IncluiNovaLinhaOcorrencia()
        trgOcorrencias.Enabled = True
        trgOcorrencias.Refresh(0)
        ReDim glfTipoMovimento(0)
        trgTipoMovimento.Rows = 0
        IncluiNovaLinhaTipoMovimento()
        trgTipoMovimento.Enabled = True
        trgTipoMovimento.Refresh(0)
        ReDim glfTipoDocumento(0)
        trgDocumento.Rows = 0
        IncluiNovaLinhaTipoDocumento()
        trgDocumento.Enabled = True
        trgDocumento.Refresh(0)

        dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        ' The range adds one month and subtracts one day. For 01/03 the end is 31/03, and for
        ' 15/01 it is 14/02.
        dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)


        mskDataDe.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        mskDataAte.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Timer is seconds since midnight, rounded to six digits. A value of 45296.7 gives
        ' "TMP045297".
        glfNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' The load continues whether or not the table creation succeeds.
        If Not TabelaTempCria() Then
        End If

        ' When the legal document asks for movements, the movement-type screen is positioned.
        ' Otherwise the movement-type filter is cleared.
        If glbDocumentoLegal.ChamaMovimento = True Then
            PosicionaTelaTipoMovimento()
        Else
            glfSqlTipoMov = ""
        End If

        ' Each entry pairs a label with the column name it refers to.
        lstPrioridade.AddItem("Tipo de Movimento   cdTipoMovimentoAto", -1)
        lstPrioridade.AddItem("Tipo de Efetividade CdTipoEfetividade", -1)
        lstPrioridade.AddItem("Tipo de Documento   CdTipoDocumentoLegal", -1)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        darVez_SQL = "SELECT * " & vbNewLine &
                "                    FROM ParametrosRelatorio " & vbNewLine &
                "                   WHERE cdRelatorio = 210"

        If Not supCreateRecordset(darVez_SQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, snp) Then Exit Sub

        ' The two seeding routines run only when report 210 has no parameter row, so later loads
        ' skip them.
        If snp.EOF Then
            AtualizaTabelaColun01()
            AtualizaTabelaParam11()
        End If
        snp.Close()

        glbCdAtivo = 0
        glfNomeTabela2 = ""
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Int16)

        ' Errors are ignored so that a recordset that was never opened does not stop the temporary
        ' table drop or the selector's Finalize.
        On Error Resume Next

        snpDataControl.Close()
        snpMovimento.Close()
        TabelaTempDestroi()
        GlbcdTipoMovimentoAto = 0
        SelecaoFuncionario.Finalize()

    End Sub
End Class
