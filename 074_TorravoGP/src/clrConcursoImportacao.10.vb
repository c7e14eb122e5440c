' Manages a form that defines how an import file is laid out (formatting code, target table,
' delimited or fixed-width format, date order and separators) and prints that saved layout as a
' report. Form_Load fills the combo lists and sets glfPrimeiraVez, which Form_Paint uses for
' one-time setup on the first paint. HabilitaCampos and sbbButtonBar_Limpa mirror each other:
' HabilitaCampos locks the header settings, enables the grids and moves to page 1, while Limpa
' unlocks them, empties the grids and returns to page 0. The flags glbArqIntegracaoAberto and
' glbArqErrosAberto, with their file numbers, are shared with the import code; Limpa and
' Form_Unload close those files.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConcursoImportacao
	Inherits SUControlador

    Public WithEvents cmdOrigemDestino As ISUCommandButton

    Public WithEvents Pagina1 As ISUPictureBox

    Public WithEvents Pagina2 As ISUPictureBox

    ''' <summary>
    ''' Prints the saved layout for the code in mskcdFormatacao: file-level settings once, then one
    ''' line per field ordered by nrCampoIntegracao. A code and a selected date format are required,
    ''' and the routine exits if the report or the recordset cannot be opened.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim sbLinha As String = ""

        Try

            If Trim(mskcdFormatacao.Text) = "" Then
                supSMsgBox("Falta informar o Código da Formatação.", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            If Not supCampoPreenchido(cboFormatoDataO) Then
                Exit Sub
            End If
            ' The title string joins the company name looked up by glbCdEmpresa, a fixed title,
            ' the reference month as mm/yyyy and a blank part, each wrapped in <@ @>.
            If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Impressão Layout do Arquivo @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
                supFinalizaRelatorio(Nothing)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Val turns the masked text into a number, so the SQL gets a plain numeral; for
            ' example, " 12" becomes "= 12".
            Dim sbSQL As String = "SELECT * " & vbNewLine & "                            " &
                                "FROM ImportacaoOrigemCampo,ImportacaoOrigem " & vbNewLine & "                           " &
                               "WHERE ImportacaoOrigem.cdFormatacao = " & CStr(Val(mskcdFormatacao.Text))

            ' The combo index maps to a table code: 0 gives 50, 1 gives 51 and 2 gives 52,
            ' following the order Form_Load adds Concurso, Cargos do Concurso and Classificação.
            ' Any other index, such as -1, adds no table filter.
            Select Case cboTabela.ListIndex
                Case 0 : sbSQL = sbSQL & " AND ImportacaoOrigem.cdTabela = 50"
                Case 1 : sbSQL = sbSQL & " AND ImportacaoOrigem.cdTabela = 51"
                Case 2 : sbSQL = sbSQL & " AND ImportacaoOrigem.cdTabela = 52"
            End Select

            ' Without these join conditions on both code and table, the two-table FROM list would
            ' pair every field row with every origin row.
            sbSQL = sbSQL & " AND ImportacaoOrigemCampo.cdFormatacao = ImportacaoOrigem.cdFormatacao" & vbNewLine & "                        " &
                            "AND ImportacaoOrigemCampo.cdTabela     = ImportacaoOrigem.cdTabela" & vbNewLine & "                   " &
                       "ORDER BY nrCampoIntegracao"

            If Not supCreateRecordset(sbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockReadOnly, glbPlataforma, snpWork) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' A single 132-character buffer is reused for every printed line; supMontaLinha places
            ' each value at a start column with the given width and alignment code.
            sbLinha = Space(132)
            ' With no rows, the header and column titles are skipped, the loop below does nothing,
            ' and the report is still finalized.
            If snpWork.EOF Then GoTo Proximo
            ' File-level values come from the first joined row, because every row repeats the same
            ' ImportacaoOrigem columns.
            supMontaLinha(sbLinha, "Descrição do Arquivo: " & snpWork("dsFormatacao").Value, 80, "E", 1)
            supImprimeLinha(sbLinha, "")
            supMontaLinha(sbLinha, "Nome do Arquivo: " & snpWork("nmArquivo").Value, 80, "E", 1)
            supImprimeLinha(sbLinha, "")
            supMontaLinha(sbLinha, "Separador de Campo: " & snpWork("dsSeparadorCampo").Value, 80, "E", 1)
            supImprimeLinha(sbLinha, "")
            supMontaLinha(sbLinha, "Formato da Data: " & snpWork("dsFormatoData").Value, 80, "E", 1)
            supImprimeLinha(sbLinha, "")
            supMontaLinha(sbLinha, "Ano com 4 Dígitos: " & If(CBool(snpWork("inAnoQuatroDigitos").Value), "Sim", "Não"), 80, "E", 1)
            supImprimeLinha(sbLinha, "")
            supMontaLinha(sbLinha, "Delimitador da Data: " & snpWork("dsDelimitadorData").Value, 80, "E", 1)
            supImprimeLinha(sbLinha, "")
            supImprimeLinha(sbLinha, "")
            supMontaLinha(sbLinha, "Nr.", 3, "D", 1)
            supMontaLinha(sbLinha, "Descrição", 30, "E", 5)
            supMontaLinha(sbLinha, "Ini.", 4, "D", 39)
            supMontaLinha(sbLinha, "Tam.", 4, "D", 45)
            supMontaLinha(sbLinha, "Tipo", 6, "E", 50)
            supImprimeLinha(sbLinha, "")
            supImprimeLinha(sbLinha, "")

Proximo:
            While Not snpWork.EOF

                supMontaLinha(sbLinha, VB6Methods.Format6(snpWork("cdCampo").Value, "000", 0, 0), 3, "D", 1)
                supMontaLinha(sbLinha, snpWork("dsCampo").Value, 30, "E", 5)
                supMontaLinha(sbLinha, VB6Methods.Format6(snpWork("nrColuna").Value, "000", 0, 0), 3, "D", 39)
                supMontaLinha(sbLinha, VB6Methods.Format6(snpWork("nrLargura").Value, "000", 0, 0), 3, "D", 45)

                ' Type codes 3, 4, 7 and 21 all print as Número, 8 as Data, 10 as Alfa and 12 as
                ' Texto. Any other code writes nothing in the type column.
                Select Case snpWork("tpCampo").Value
                    Case 3, 4, 7, 21 : supMontaLinha(sbLinha, "Número", 6, "E", 50)
                    Case Is = 8 : supMontaLinha(sbLinha, "Data", 6, "E", 50)
                    Case Is = 10 : supMontaLinha(sbLinha, "Alfa", 6, "E", 50)
                    Case Is = 12 : supMontaLinha(sbLinha, "Texto", 6, "E", 50)
                End Select
                supImprimeLinha(sbLinha, "")

                snpWork.MoveNext()
            End While
            snpWork.Close()
            supFinalizaRelatorio(Nothing)

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            ' Restores the normal cursor on every path out of the Try, including the early Exit
            ' Sub calls made after the hourglass was set.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

''' <summary>
''' Returns the form to its starting state. It re-enables the controls that HabilitaCampos locks and
''' leaves only Limpa active on the button bar.
''' </summary>
Public Sub sbbButtonBar_Limpa()

    mskcdFormatacao.Enabled = True

    sbbButtonBar.Buttons.Item("Limpa").Enabled = True
    sbbButtonBar.Buttons.Item("Importa").Enabled = False
    sbbButtonBar.Buttons.Item("Grava").Enabled = False
    sbbButtonBar.Buttons.Item("Exclui").Enabled = False

    cboTabela.Enabled = True

    cboTipoFormatacao.Enabled = True
    cboTipoFormatacao.ListIndex = 0

    ' Clearing before re-adding keeps repeated calls from duplicating the six date-order entries.
    ' ListIndex -1 leaves none selected, so printing is refused until a choice is made.
    cboFormatoDataO.Clear()
    cboFormatoDataO.AddItem("DMA", -1)
    cboFormatoDataO.AddItem("DAM", -1)
    cboFormatoDataO.AddItem("MDA", -1)
    cboFormatoDataO.AddItem("MAD", -1)
    cboFormatoDataO.AddItem("ADM", -1)
    cboFormatoDataO.AddItem("AMD", -1)

    cboFormatoDataO.ListIndex = -1

    chkAno4Digitos.Value = 0

    txtSeparadorCampo.Enabled = True

    mskcdFormatacao.Clear()
    txtdsFormatacao.Clear()
    ' The defaults are ";" for the field separator and "/" for the date delimiter.
    txtSeparadorCampo.Text = ";"

    lblComumi2.Enabled = True
    txtinDelimitadorData.Text = "/"

    chkNmCamposPrimeiraLinha.Enabled = True
    chkNmCamposPrimeiraLinha.Value = 0

    txtNMArquivoIntegracao.Enabled = True
    txtNMArquivoIntegracao.Clear()

    tgrTabelaDB.Enabled = False
    tgrArquivoIntegracao.Enabled = False
    ' ReDim to (0) discards the grid arrays, and the row counts go to 0 so the grids show nothing.
    ReDim TabTabelaDBArquivo(0)
    tgrTabelaDB.Rows = 0
    tgrTabelaDB.Refresh(0)

    ReDim TabArquivoIntegracao(0)
    tgrArquivoIntegracao.Rows = 0
    tgrArquivoIntegracao.Refresh(0)

    ' Each file is closed only when its flag says it is open. The flag is cleared first, and On
    ' Error Resume Next with Err.Number = 0 keeps a failed close from raising an error.
    If glbArqIntegracaoAberto Then
        glbArqIntegracaoAberto = 0
        On Error Resume Next
        VB6FileMethods.FileClose6(glfNumeroArquivo)
        Err.Number = 0
    End If

    If glbArqErrosAberto Then
        glbArqErrosAberto = 0
        On Error Resume Next
        VB6FileMethods.FileClose6(glfNumeroArquivoErro)
        Err.Number = 0
    End If

    TrocaTab(picPrincipal, 0)

    supVoltaCampo(mskcdFormatacao)

End Sub

    Public Sub cmdOrigemDestino_Click()
        Try

            ' Acts only when the button actually has focus, so both a click and the Enter handler
            ' that calls this switch back to page 0.
            If Not (Form.ActiveControl6 Is cmdOrigemDestino) Then Exit Sub

            TrocaTab(picPrincipal, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub cmdOrigemDestino_Enter()
        Try

            cmdOrigemDestino_Click()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Besides the one-time flags, this fills cboTipoFormatacao (index 0 is delimited, 1 is fixed
    ''' width, as read by HabilitaCampos) and cboTabela, whose order fixes the table codes used when
    ''' printing.
    ''' </summary>
    Public Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)

            glfPrimeiraVez = True

            glbArqIntegracaoAberto = False
            glbArqErrosAberto = False
            glfProcessoCancelado = False

            cboTipoFormatacao.AddItem("Texto delimitado", -1)
            cboTipoFormatacao.AddItem("Texto de tamanho fixo", -1)

            cboTabela.AddItem("Concurso", -1)
            cboTabela.AddItem("Cargos do Concurso", -1)
            cboTabela.AddItem("Classificação", -1)

            cboTabela.ListIndex = 0

            cboFormatoDataO.AddItem("DMA", -1)
            cboFormatoDataO.AddItem("DAM", -1)
            cboFormatoDataO.AddItem("MDA", -1)
            cboFormatoDataO.AddItem("MAD", -1)
            cboFormatoDataO.AddItem("ADM", -1)
            cboFormatoDataO.AddItem("AMD", -1)

            ' Explicit sizes and borderless pages are applied only in the desktop environment.
            ' Both pages are made visible either way.
            If supAmbienteDesktop() Then
                CObj(picPrincipal).Left = 60
                CObj(picPrincipal).Top = 910
                CObj(picPrincipal).Width = 10695
                CObj(picPrincipal).Height = 4305

                CObj(Pagina1).Width = 10495
                CObj(Pagina1).Height = 3150
                CObj(Pagina1).BorderStyle = 0

                CObj(Pagina2).Width = 10495
                CObj(Pagina2).Height = 3150
                CObj(Pagina2).BorderStyle = 0

            End If
            Pagina1.Visible = True
            Pagina2.Visible = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Runs supLimpaForm and the grid cell-change setup once, on the first paint after Form_Load
    ''' sets glfPrimeiraVez.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            If glfPrimeiraVez = True Then
                glfPrimeiraVez = False

                supLimpaForm(Form)
                supTGCellChange(tgrTabelaDB)
                supTGCellChange(tgrArquivoIntegracao)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Closes both file numbers unconditionally. On Error Resume Next absorbs the error for a file
    ''' that was never opened.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        VB6FileMethods.FileClose6(glfNumeroArquivo)
        VB6FileMethods.FileClose6(glfNumeroArquivoErro)
        Exit Sub
    End Sub
        ''' <summary>
        ''' Adapts the field grid to the format type and locks the header choices. For fixed width
        ''' (index 1), columns 3 and 4 are shown, column 2 is hidden and the cursor moves to column
        ''' 3. For delimited, only column 2 is shown and it gets style 34.
        ''' </summary>
        Private Sub HabilitaCampos()
        If cboTipoFormatacao.ListIndex = 1 Then
            tgrTabelaDB.ColumnVisible(2) = False
            tgrTabelaDB.ColumnVisible(3) = True
            tgrTabelaDB.ColumnVisible(4) = True
            tgrTabelaDB.ColumnIndex = 3
            lblComumi2.Enabled = False
        Else
            tgrTabelaDB.ColumnVisible(2) = True
            tgrTabelaDB.ColumnVisible(3) = False
            tgrTabelaDB.ColumnVisible(4) = False
            tgrTabelaDB.ColumnStyle(2) = 34
            lblComumi2.Enabled = True
        End If

        ' Importa and Grava follow supPermiteGravacao for this form.
        sbbButtonBar.Buttons.Item("Importa").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

        cboTabela.Enabled = False
        cboTipoFormatacao.Enabled = False
        txtSeparadorCampo.Enabled = False
        chkNmCamposPrimeiraLinha.Enabled = False

        tgrTabelaDB.Enabled = True
        ' The second grid is enabled only for delimited files (index 0).
        tgrArquivoIntegracao.Enabled = cboTipoFormatacao.ListIndex = 0

        TrocaTab(picPrincipal, 1)
    End Sub

End Class
