' Drives a form for editing laser receipt format records kept in ComprovanteLaserFormato, filtered
' to cdTabela = 1. Form_Load fills the combos and sets glfPrimeiraVez, so the first Form_Paint
' clears the form once. The First, Next and Last buttons put a code into mskcdFormatacao and then
' call LeituraFormatacao. HabilitaCampos locks the header fields and opens two grids. Each grid is
' backed by an array (TabTabelaDBArquivo, TabArquivoIntegracao) whose grid row n maps to array
' index n, so element 0 is unused and Rows must equal the upper bound. The flags glfAquivoNovo,
' glbArqIntegracaoAberto and glbArqErrosAberto, and the file number glfNumeroArquivo, are shared
' across these routines.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports SUControls
Imports SULibrary
Imports SULibrary.Funcoes

Partial Public Class clrParametrosComprovanteLaser
    Inherits SUControlador


    ''' <summary>
    ''' Tab container switched through TrocaTab: index 0 is shown after a reset, on Origem/Destino
    ''' and on failed validation, and index 1 is opened by HabilitaCampos when page 2 is not
    ''' visible.
    ''' </summary>
    Public WithEvents picPrincipal As ISUSSTab

    ''' <summary>
    ''' Kept hidden, and set back to checked on every reset.
    ''' </summary>
    Public WithEvents chkConsideraZero As ISUCheckBox

    ''' <summary>
    ''' Returns the form to the state for typing a format code: among the header controls only the
    ''' code and file name fields stay enabled, both grids are emptied and disabled, and Grava and
    ''' Exclui are turned off until a format is worked on.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Screen6.MousePointer = vbHourglass

            sbbButtonBar.Buttons.Item("Campos").Enabled = True
            cboTabela.ListIndex = 0
            cboTabela.Enabled = False
            chkConsideraZero.Visible = False
            chkConsideraZero.Value = 1
            cboTipoFormatacao.ListIndex = 0
            cboTipoFormatacao.Enabled = False
            chkNmCamposPrimeiraLinha.Enabled = False
            chkNmCamposPrimeiraLinha.Value = 1
            mskcdFormatacao.Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            ' Cleared before refilling, because Form_Load already added these ten entries; without
            ' the Clear, each reset would append duplicates.
            cboFormatoDataO.Clear()

            cboFormatoDataO.AddItem("DMA")
            cboFormatoDataO.AddItem("DAM")
            cboFormatoDataO.AddItem("MDA")
            cboFormatoDataO.AddItem("MAD")
            cboFormatoDataO.AddItem("ADM")
            cboFormatoDataO.AddItem("AMD")
            cboFormatoDataO.AddItem("AM")
            cboFormatoDataO.AddItem("MA")
            cboFormatoDataO.AddItem("DM")
            cboFormatoDataO.AddItem("MD")
            cboFormatoDataO.ListIndex = 0 'data DMA
            chkAno4Digitos.Value = 1
            txtSeparadorCampo.Enabled = True
            mskcdFormatacao.Clear()
            txtdsFormatacao.Clear()
            txtSeparadorCampo.Text = ";"
            txtinDelimitadorData.Text = "/"
            txtNMArquivoIntegracao.Enabled = True
            txtNMArquivoIntegracao.Clear()
            txtNMArquivoDestino.Enabled = True
            txtNMArquivoDestino.Clear()

            ' HabilitaCampos branches on this flag: True makes the integration grid editable and
            ' offers to build it automatically from the table fields.
            glfAquivoNovo = True

            tgrTabelaDB.Enabled = False
            tgrArquivoIntegracao.Enabled = False

            ' Redimensioning to upper bound 0 together with Rows = 0 is the empty state;
            ' IncluiNovaLinha and excluilinha rely on upper bound and row count staying equal.
            ReDim TabTabelaDBArquivo(0)
            tgrTabelaDB.Rows = 0
            tgrTabelaDB.Refresh(0)
            ReDim TabArquivoIntegracao(0)
            tgrArquivoIntegracao.Clear()
            tgrArquivoIntegracao.Rows = 0
            tgrArquivoIntegracao.Refresh(0)

            ' Only the flag is reset here; no recordset is closed.
            If glbDynasetAberto Then

                glbDynasetAberto = False
            End If

            If glbArqIntegracaoAberto Then
                glbArqIntegracaoAberto = False
                ' Errors from closing are swallowed, and Err.Number is zeroed so a leftover error
                ' code does not reach supTrataErro or later Err checks.
                Try
                    FileClose6(glfNumeroArquivo)

                Catch

                Finally
                    Err.Number = 0
                End Try
            End If

            If glbArqErrosAberto Then
                glbArqErrosAberto = False
            End If
            ' Closes the file number again whatever the flags say; if it is already closed the
            ' failure is ignored, and the number is then reset to 0.
            Try
                FileClose6(glfNumeroArquivo)

            Catch

            Finally
                Err.Number = 0
            End Try


            glfNumeroArquivo = 0

            Call TrocaTab(picPrincipal, 0)
            Call supVoltaCampo(mskcdFormatacao)


        Catch caughtEx As Exception

            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = vbDefault

        End Try


    End Sub

    ''' <summary>
    ''' Returns to the first tab; the Enter handler below simply forwards here.
    ''' </summary>
    Public Sub cmdOrigemDestino_Click()
        Try

            Call TrocaTab(picPrincipal, 0)

        Catch caughtEx As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub cmdOrigemDestino_Enter()
        Try

            Call cmdOrigemDestino_Click()

        Catch caughtEx As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' The button is disabled during the query and is re-enabled only on the path where a row was
    ''' found and loaded.
    ''' </summary>
    Public Sub cmdPrimeiraFormatacao_Click()

        Try
            cmdPrimeiraFormatacao.Enabled = False

            Screen6.MousePointer = vbHourglass

            ' Ascending order makes the first row the lowest code; a failed recordset creation and
            ' an empty result both report "Tabela vazia!".
            If Not supCreateRecordset("SELECT * FROM ComprovanteLaserFormato WHERE cdTabela = 1 ORDER BY CdFormatacao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorDinamico, glbPlataforma, snpWork) Then


                supSMsgBox("Tabela vazia!", vbExclamation + vbOKOnly)
                Exit Sub
            Else

                If snpWork.EOF Then

                    supSMsgBox("Tabela vazia!", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskcdFormatacao)
                    Exit Sub
                Else
                    mskcdFormatacao.Text = snpWork("cdFormatacao").Value
                    Y = LeituraFormatacao()
                    cmdPrimeiraFormatacao.Enabled = True
                    Exit Sub
                End If


            End If


        Catch caughtEx As Exception

            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = vbDefault


        End Try


    End Sub
    Public Sub cmdProximaFormatacao_Click()

        Try

            cmdProximaFormatacao.Enabled = False

            Screen6.MousePointer = vbHourglass

            ' Selects codes at or above the current one, and Val of an empty field gives 0, so
            ' then every row comes back. Example: codes 5, 7, 9 with 5 typed returns 5, 7, 9;
            ' MoveNext lands on 7.
            If Not supCreateRecordset(String.Format("SELECT * FROM ComprovanteLaserFormato WHERE cdTabela = 1 AND CdFormatacao >= {0} ORDER BY CdFormatacao", VB.Val(mskcdFormatacao.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.CursorDinamico, glbPlataforma, snpWork) Then


                supSMsgBox("Tabela vazia!", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskcdFormatacao)
                Exit Sub
            Else

                If snpWork.EOF Then

                    supSMsgBox("Tabela vazia!", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskcdFormatacao)

                    Exit Sub
                Else
                    ' With no code typed, the first row (lowest code) is loaded instead of
                    ' stepping past it.
                    If mskcdFormatacao.Text = "" Then
                        snpWork.MoveFirst()
                    Else
                        snpWork.MoveNext()
                    End If

                    ' Stepping past the end falls back to the last row, so pressing Next on code 9
                    ' in the example reloads 9.
                    If snpWork.EOF Then
                        snpWork.MoveLast(0)

                    End If
                    mskcdFormatacao.Text = snpWork("cdFormatacao").Value
                    Y = LeituraFormatacao()
                    cmdProximaFormatacao.Enabled = True
                    Exit Sub
                End If


            End If

        Catch caughtEx As Exception

            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = vbDefault

        End Try


    End Sub
    Public Sub cmdUltimaFormatacao_Click()
        Try


            cmdUltimaFormatacao.Enabled = False

            Screen6.MousePointer = vbHourglass


            ' Descending order makes the first row the highest code.
            If Not supCreateRecordset("SELECT * FROM ComprovanteLaserFormato WHERE cdTabela = 1 ORDER BY CdFormatacao DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.CursorDinamico, glbPlataforma, snpWork) Then


                supSMsgBox("Tabela vazia!", vbExclamation + vbOKOnly)
                Exit Sub
            Else

                If snpWork.EOF Then

                    supSMsgBox("Tabela vazia!", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskcdFormatacao)
                    Exit Sub
                Else
                    mskcdFormatacao.Text = snpWork("cdFormatacao").Value
                    Y = LeituraFormatacao()
                    cmdUltimaFormatacao.Enabled = True
                    Exit Sub

                End If

            End If
        Catch caughtEx As Exception

            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' One-time setup: hides the print button, resets the file and dynaset flags, and fills the
    ''' combos; cboTipoFormatacao index 0 is delimited text and index 1 is fixed width, which
    ''' HabilitaCampos tests.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Screen6.MousePointer = vbHourglass

            Call ajustaPropriedadesPadrao(Me.Form)

            sbbButtonBar.Buttons.Item("Imprime").Visible = False

            glfPrimeiraVez = True
            glbDynasetAberto = False
            glbArqIntegracaoAberto = False
            glbArqErrosAberto = False
            cboTipoFormatacao.AddItem("Texto delimitado")
            cboTipoFormatacao.AddItem("Texto tamanho fixo")
            cboTabela.AddItem("Comprovante Laser")
            cboTabela.ListIndex = 0

            cboFormatoDataO.AddItem("DMA")
            cboFormatoDataO.AddItem("DAM")
            cboFormatoDataO.AddItem("MDA")
            cboFormatoDataO.AddItem("MAD")
            cboFormatoDataO.AddItem("ADM")
            cboFormatoDataO.AddItem("AMD")
            cboFormatoDataO.AddItem("AM")
            cboFormatoDataO.AddItem("MA")
            cboFormatoDataO.AddItem("DM")
            cboFormatoDataO.AddItem("MD")

            ' Desktop layout only: sizes the tab from the form width and fits both pages 200
            ' narrower and 500 shorter than the tab, without borders.
            If supAmbienteDesktop() Then

                CObj(picPrincipal).Left = 60
                CObj(picPrincipal).Top = 910
                CObj(picPrincipal).Width = Form.Width - 200
                CObj(picPrincipal).Height = 4305

                CObj(Pagina1).Width = CObj(picPrincipal).Width - 200
                CObj(Pagina1).Height = CObj(picPrincipal).Height - 500
                CObj(Pagina1).BorderStyle = 0

                CObj(Pagina2).Width = CObj(picPrincipal).Width - 200
                CObj(Pagina2).Height = CObj(picPrincipal).Height - 500
                CObj(Pagina2).BorderStyle = 0

            End If

            ' Ativar o FetchAtrributes dos grids
            Dim cont As Short
            ' Grid columns are numbered from 1 up to Columns.
            For cont = 1 To tgrTabelaDB.Columns
                tgrTabelaDB.Column(cont).FetchAttributes = True
            Next cont

            For cont = 1 To tgrArquivoIntegracao.Columns
                tgrArquivoIntegracao.Column(cont).FetchAttributes = True
            Next cont

            If funRetornaAnoBaseDIRF() <> 2010 Then
                IncluiNovosTopicosComprovanteLaser2011()
            End If

        Catch caughtEx As Exception

            supTrataErro(Err, Nothing)


        Finally
            Screen6.MousePointer = vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' glfPrimeiraVez, set in Form_Load, limits the clear and the grid cell refresh to the first
    ''' paint.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            If glfPrimeiraVez = True Then

                glfPrimeiraVez = False

                Call supLimpaForm(Me.Form)
                supTGCellChange(tgrTabelaDB)
                supTGCellChange(tgrArquivoIntegracao)

            End If

        Catch caughtEx As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Any error from closing is ignored, including the case where glfNumeroArquivo is 0 after a
    ''' reset.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try

            FileClose6(glfNumeroArquivo)

        Catch

        End Try
    End Sub


    ''' <summary>
    ''' Removes the selected integration row by copying every later entry up one slot and shrinking
    ''' the array by one. Example: Rows = 3, RowIndex = 2 copies entry 3 into 2, and the upper bound
    ''' becomes 2. The loop reads up to index Rows, so it needs Rows to equal the array's upper
    ''' bound.
    ''' </summary>
    Private Sub excluilinha()

        If tgrArquivoIntegracao.RowIndex > 0 Then

            For linha As Short = tgrArquivoIntegracao.RowIndex + 1 To tgrArquivoIntegracao.Rows
                TabArquivoIntegracao(linha - 1).nmcampo2 = TabArquivoIntegracao(linha).nmcampo2
                TabArquivoIntegracao(linha - 1).nrcampoIntegracao2 = TabArquivoIntegracao(linha).nrcampoIntegracao2
                TabArquivoIntegracao(linha - 1).dsConteudoInformado2 = TabArquivoIntegracao(linha).dsConteudoInformado2
                TabArquivoIntegracao(linha - 1).sqCampo2 = TabArquivoIntegracao(linha).sqCampo2
                TabArquivoIntegracao(linha - 1).inAviso2 = TabArquivoIntegracao(linha).inAviso2
            Next


            ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) - 1)


            ' When the last row is removed, an empty row is added back so the grid keeps at least
            ' one editable line.
            If UBound6(TabArquivoIntegracao, 1) = 0 Then
                Call IncluiNovaLinha()

            Else
                tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                tgrArquivoIntegracao.Refresh(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns -1 when the control has text that is not numerically zero. Blank text or a numeric
    ''' zero such as "000" returns 0, shows the mandatory-field message, switches to the first tab
    ''' and puts focus on the field. glbErro is shared and is left set to -1 on failure.
    ''' </summary>
    Private Function funCampoPreenchido(ByVal parCampo As Object) As Short
        funCampoPreenchido = -1
        glbErro = 0
        If Trim(parCampo.Text) = "" Then
            glbErro = -1
        ElseIf IsNumeric6(parCampo) Then
            If CDbl(parCampo) = 0 Then
                glbErro = -1
            End If
        End If
        If glbErro Then
            supSMsgBox("Campo com conteúdo obrigatório!", vbExclamation + vbOKOnly)
            funCampoPreenchido = False
            Call TrocaTab(picPrincipal, 0)
            Call supVoltaCampo(parCampo)
        End If
    End Function

    ''' <summary>
    ''' Default overload: enables Grava and allows the tab switch.
    ''' </summary>
    Private Sub HabilitaCampos()
        HabilitaCampos(True)
    End Sub

    ''' <summary>
    ''' Locks the header controls and enables the grids for editing. Fixed width (index 1) hides
    ''' column 2 and restyles columns 2 to 4. The integration grid is enabled only for delimited
    ''' text, because Not CBool(0) is True and Not CBool(1) is False. With deveTrocarTab False,
    ''' Grava stays disabled and the tab is not changed.
    ''' </summary>
    Private Sub HabilitaCampos(ByVal deveTrocarTab As Boolean)

        If cboTipoFormatacao.ListIndex = 1 Then
            tgrTabelaDB.ColumnVisible(2) = False
            tgrTabelaDB.ColumnIndex = 3
            tgrTabelaDB.ColumnStyle(2) = 33
            tgrTabelaDB.ColumnStyle(3) = 33
            tgrTabelaDB.ColumnStyle(4) = 3
        Else
            tgrTabelaDB.ColumnVisible(2) = True
            tgrTabelaDB.ColumnStyle(2) = 8226
            tgrTabelaDB.ColumnStyle(3) = 8225
            tgrTabelaDB.ColumnStyle(4) = 8195
        End If

        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False) And deveTrocarTab

        cboTabela.Enabled = False
        cboTipoFormatacao.Enabled = False
        txtSeparadorCampo.Enabled = False
        chkNmCamposPrimeiraLinha.Enabled = False
        If Not Pagina2.Visible And deveTrocarTab Then
            Call TrocaTab(picPrincipal, 1)
        End If
        tgrTabelaDB.Enabled = True
        tgrArquivoIntegracao.Enabled = Not CBool(cboTipoFormatacao.ListIndex)

        ' Existing format: the table grid is editable. If the integration array is empty, one row
        ' is added and editing starts in column 1; otherwise it starts in column 2, always on row
        ' 1.
        If glfAquivoNovo = False Then
            tgrTabelaDB.Editable = True
            If Val(UBound6(TabArquivoIntegracao, 1)) = 0 Then
                Call IncluiNovaLinha()
                tgrArquivoIntegracao.ColumnIndex = 1
            Else
                tgrArquivoIntegracao.ColumnIndex = 2
            End If
            tgrArquivoIntegracao.RowIndex = 1
            Call supVoltaCampo(tgrArquivoIntegracao)
        Else
            tgrArquivoIntegracao.Editable = True
            tgrTabelaDB.Editable = False
            ' New format with no mapped fields: a No answer adds one empty row and focuses the
            ' last row. Yes sizes the integration array to match TabTabelaDBArquivo and copies
            ' each entry across.
            If Val(UBound6(TabArquivoIntegracao, 1)) = 0 Then
                'Inclui nome dos campos da tabela dinamicamente
                Dim mensagem As String = "Arquivo destino não tem campos associados! Deseja que associe todo de imediato para depois corrigir as exceções?"
                i = supFMsgBox(mensagem, vbQuestion + vbYesNo, 0)
                If i = vbNo Then
                    Call IncluiNovaLinha()
                    supTGPosicionaUltimaLinha(tgrArquivoIntegracao)
                    supVoltaCampo(tgrArquivoIntegracao)
                Else
                    tgrArquivoIntegracao.Clear()

                    ReDim TabArquivoIntegracao(UBound6(TabTabelaDBArquivo, 1))

                    For i = 1 To UBound6(TabArquivoIntegracao, 1)
                        ' glbItemSelect is the working string here: the translated name is trimmed
                        ' and uppercased, TrocaCaracteres is called with space and underscore, and
                        ' the result of RetiraAcentuacao becomes the stored name.
                        glbItemSelect = Trim(UCase(TabTabelaDBArquivo(i).nmCampoTraduzido))
                        Call TrocaCaracteres(" ", "_")
                        glbItemSelect = glbGenericas.RetiraAcentuacao(glbItemSelect)

                        TabArquivoIntegracao(i).nmcampo2 = glbItemSelect
                        TabArquivoIntegracao(i).nrcampoIntegracao2 = TabTabelaDBArquivo(i).nrCampoIntegracao
                        TabArquivoIntegracao(i).dsConteudoInformado2 = TabTabelaDBArquivo(i).dsConteudoInformado
                        ' The sequence number equals the row number, so row 3 gets sqCampo2 = 3.
                        TabArquivoIntegracao(i).sqCampo2 = i
                    Next i

                    tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)

                    Call supVoltaCampo(tgrArquivoIntegracao)
                End If
            End If
        End If

        ' Restores the pointer because callers may have set the hourglass before arriving here.
        Screen6.MousePointer = vbDefault

    End Sub

    ''' <summary>
    ''' Grows the integration array by one and keeps the grid's row count equal to it. Example: an
    ''' upper bound of 0 becomes 1, the new entry gets sqCampo2 = 1, and Rows = 1.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).sqCampo2 = UBound6(TabArquivoIntegracao, 1)
        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
        tgrArquivoIntegracao.Refresh(0)

    End Sub

    ''' <summary>
    ''' Opens space at the selected row j by copying entries from the end down to j + 1, each taking
    ''' the values of the one above, so after the loop row j's data also sits at j + 1.
    ''' </summary>
    Private Sub IncluiNovoCampo()

        Dim i, j As Short

        Dim novalinha As Boolean
        novalinha = False

        If tgrArquivoIntegracao.RowIndex > 0 Then
            j = tgrArquivoIntegracao.RowIndex
            ' A new array row is added only when the last row has a name; an empty last row is
            ' reused as the extra slot. Example: 3 rows, last filled, j = 2 makes 4 rows, and the
            ' loop copies 3 to 4 and 2 to 3.
            If Trim(TabArquivoIntegracao(tgrArquivoIntegracao.Rows).nmcampo2) <> "" Then
                Call IncluiNovaLinha()
                novalinha = True
            End If

            'Para organizar uma pilha
            For i = tgrArquivoIntegracao.Rows To j + 1 Step -1
                TabArquivoIntegracao(i).nmcampo2 = TabArquivoIntegracao(i - 1).nmcampo2
                TabArquivoIntegracao(i).nrcampoIntegracao2 = TabArquivoIntegracao(i - 1).nrcampoIntegracao2
                TabArquivoIntegracao(i).dsConteudoInformado2 = TabArquivoIntegracao(i - 1).dsConteudoInformado2
                TabArquivoIntegracao(i).sqCampo2 = TabArquivoIntegracao(i - 1).sqCampo2
                TabArquivoIntegracao(i).inAviso2 = TabArquivoIntegracao(i - 1).inAviso2
            Next

            tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
            tgrArquivoIntegracao.Refresh(0)
            ' When a row was added, the selection moves to j + 1, following the entry that used to
            ' be at j.
            If novalinha Then
                tgrArquivoIntegracao.RowIndex = j + 1
            End If
        End If
    End Sub

End Class
