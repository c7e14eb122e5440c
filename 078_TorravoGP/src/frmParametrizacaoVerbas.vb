' Edits the list of payroll item codes ("verbas") tied to a validity start month and saves that
' list. Form_Load builds the grid and proposes the global reference month. Confirming the month,
' by leaving the field or through its lookup button, locks it, sets locDtRef and loads the month's
' existing codes through glfParamVerbas. Each code entered is checked for duplicates, for
' existence and for the proventos category, and its description is filled in. Grava passes the
' grid's dataset to glfParamVerbas, whose dtRef is set from locDtRef before each lookup, load and
' save.
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Friend Class frmParametrizacaoVerbas
    Inherits frmBase

    '=========================================================
    ' Dados do modulo 
    '=========================================================
    '** Atributos
    Dim locDtRef As String
    ''' <summary>
    ''' Set True only while ButtonClick moves the grid column, so that CellValidate skips its checks
    ''' during that move.
    ''' </summary>
    Dim locSelecionou As Boolean
    Dim locIndexGrid As Double

    '** Instância para classes
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Shared by lookups, validation, loading and saving; its dtRef and cdverba are set by this
    ''' form just before the calls that use them.
    ''' </summary>
    Private glfParamVerbas As clsParamVerbas

    Private Sub Form_Load()
        Try
            modGPLIB.ajustaPropriedadesPadrao(Me)
            glfParamVerbas = New clsParamVerbas()
            mskDtIniValidade.Text = VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0)
            ' locDtRef is "01/" plus the mask's formatted month and year, which gives the first
            ' day of the chosen month as used by every later call.
            locDtRef = "01/" & mskDtIniValidade.FormattedText
            subIniciaGrid()
            ' Saving stays off until a month is confirmed or a code passes validation.
            sbbButtonBar.Buttons("Grava").Enabled = False
            locSelecionou = False
            locIndexGrid = 0
            mskDtIniValidade.Enabled = True
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Errors from closing the shared snapshot are ignored so that unloading goes on.
        On Error Resume Next
        modSUSQL.glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Builds the grid: an editable, mandatory four-digit code column with a lookup button, and a
    ''' read-only description column that only validation fills.
    ''' </summary>
    Private Sub subIniciaGrid()
        trgVerbas.Clear()
        glfGrid = New clsGridData()
        glfGrid.Grid = trgVerbas
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True
        glfGrid.AdicionaColuna("CD_VERBA", enuGridColumnType.tcInteiro, "Código")
        glfGrid.AdicionaColuna("DS_VERBA", enuGridColumnType.tcTexto, "Descrição")
        glfGrid.ColunaPorNome("CD_VERBA").Editavel = True
        glfGrid.ColunaPorNome("CD_VERBA").Visivel = True
        glfGrid.ColunaPorNome("CD_VERBA").ExibirBotaoConsulta = True
        glfGrid.ColunaPorNome("CD_VERBA").Obrigatorio = True
        glfGrid.ColunaPorNome("CD_VERBA").TipoColuna = enuGridColumnType.tcInteiro
        glfGrid.ColunaPorNome("CD_VERBA").Tamanho = 15
        glfGrid.ColunaPorNome("CD_VERBA").Mascara = "####"
        glfGrid.ColunaPorNome("CD_VERBA").AlinhamentoTitulo = SUGridAlignment.Center
        glfGrid.ColunaPorNome("CD_VERBA").AlinhamentoConteudo = SUGridAlignment.Center
        glfGrid.ColunaPorNome("CD_VERBA").SaiVazio = True
        glfGrid.ColunaPorNome("CD_VERBA").SaiZerado = True
        glfGrid.ColunaPorNome("DS_VERBA").Editavel = False
        glfGrid.ColunaPorNome("DS_VERBA").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("DS_VERBA").Obrigatorio = False
        glfGrid.ColunaPorNome("DS_VERBA").TipoColuna = enuGridColumnType.tcTexto
        glfGrid.ColunaPorNome("DS_VERBA").Tamanho = 50
        glfGrid.ColunaPorNome("DS_VERBA").AlinhamentoTitulo = SUGridAlignment.Left
        glfGrid.ColunaPorNome("DS_VERBA").AlinhamentoConteudo = SUGridAlignment.Left
        ' MontaGrid must come after all column settings, because it builds the grid from them.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Opens the code lookup for the current month. A null or zero result becomes an empty string,
    ''' which means nothing was chosen.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Try
            modSULIB.glbItemSelect = ""
            ' Puts the dataset cursor on the grid row the button was clicked in, so the chosen
            ' code is stored in that row.
            glfGrid.Dados.Index = glfGrid.Grid.RowIndex
            Select Case ColumnName
                Case "CD_VERBA"
                    glfParamVerbas.dtRef = locDtRef
                    Dim retorno As Object = glfParamVerbas.ConsultaVerba()
                    modSULIB.glbItemSelect = CStr(If(modComum.IsNullOrZero(retorno), String.Empty, retorno))
                    VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                    VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    If modSULIB.glbItemSelect <> "" Then
                        glfGrid.Dados.Fields(ColumnName).AsInteger = CInt(modSULIB.supRetiraRetorno())
                        trgVerbas.Text = modSULIB.supRetiraRetorno()
                        ' The flag is raised around the column change so the validation fired by
                        ' leaving the code cell returns at once.
                        locSelecionou = True
                        trgVerbas.ColumnIndex = 2
                        locSelecionou = False
                        trgVerbas.Text = modSULIB.supRetiraRetorno()
                        ' A Tab keystroke moves on from the cell once the chosen values have been
                        ' written.
                        modRotinas.SendKeys("{TAB}", False)
                        ' Clears the shared selection so a later lookup cannot reuse it.
                        modSULIB.glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub glfGrid_DepoisInserir(ByVal Row As Integer) Handles glfGrid.DepoisInserir
        Try
            ' New rows stay blocked until CellValidate accepts a code and sets this back to True,
            ' so only one unchecked new row exists at a time.
            glfGrid.PermiteInserirRegistros = False
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Try
            If Not locSelecionou Then
                ' The value is converted before the column is checked; a value CShort cannot
                ' convert raises an error that goes to supTrataErro, and Cancel stays False.
                glfParamVerbas.cdverba = CShort(Value)
                Dim posicaoAtual, posicaoOriginal, contador As Short
                Select Case ColumnName
                    Case "CD_VERBA"
                        posicaoOriginal = CShort(glfGrid.Dados.Index)
                        ' Scans rows 1 to Count and skips the row being edited. For example,
                        ' typing 15 in row 2 while row 1 already holds 15 shows the message and
                        ' cancels the edit.
                        For contador = 1 To CShort(glfGrid.Dados.Count)
                            glfGrid.Dados.Index = contador
                            If Row <> contador AndAlso glfGrid.Dados.Fields("CD_VERBA").AsInteger = CDbl(Value) Then
                                modSULIB.supSMsgBox("Verba já informada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' Restores the cursor moved by the scan before the existence and category
                        ' checks.
                        glfGrid.Dados.Index = posicaoOriginal
                        ' Both checks use the cdverba assigned above, so that assignment must come
                        ' first.
                        If Not glfParamVerbas.VerVerbaValida() Then
                            modSULIB.supSMsgBox("Verba não cadastrada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        If Not glfParamVerbas.VerVerbaProvento() Then
                            modSULIB.supSMsgBox("Verba informada não é da categoria proventos.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        posicaoAtual = CShort(glfGrid.Dados.Index)
                        ' Writes the description into the validated row, then puts the cursor back
                        ' where it was.
                        glfGrid.Dados.Index = Row
                        glfGrid.Dados.Fields("DS_VERBA").AsString = Trim(glfParamVerbas.DescricaoVerba)
                        glfGrid.Atualiza()
                        glfGrid.Dados.Index = posicaoAtual
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        ' Re-enables insertion, which DepoisInserir turned off.
                        glfGrid.PermiteInserirRegistros = True
                End Select
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a month from the lookup instead of typing it; an empty result sends focus
    ''' back to the field.
    ''' </summary>
    Private Sub mskDtIniValidade_ButtonClick() Handles mskDtIniValidade.ButtonClick
        Try
            modSULIB.glbItemSelect = ""
            modSULIB.glbItemSelect = CStr(glfParamVerbas.ConsultaDataIniValidade())
            If modSULIB.glbItemSelect <> "" Then
                ' Formatted without a separator for the masked field; FormattedText then supplies
                ' the text used for locDtRef.
                mskDtIniValidade.Text = VB6Methods.Format6(modSULIB.supRetiraRetorno(), "mmyyyy", 0, 0)
                ' Locking the month keeps the loaded grid in step with locDtRef.
                mskDtIniValidade.Enabled = False
                locDtRef = "01/" & mskDtIniValidade.FormattedText
                sbbButtonBar.Buttons("Grava").Enabled = True
                subCarregaVerbasGrid()
            Else
                modSULIB.supVoltaCampo(mskDtIniValidade)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The checks run in order and any failure returns before the month is locked or any codes are
    ''' loaded.
    ''' </summary>
    Private Sub mskDtIniValidade_Leave() Handles mskDtIniValidade.Leave
        Try
            If Not modSULIB.supValidaCampo(mskDtIniValidade) Then Exit Sub
            If Not modSULIB.supCampoPreenchido(mskDtIniValidade) Then Exit Sub
            If Not modGPLIB.ValidaData_Suplementar(mskDtIniValidade, "", True) Then
                modSULIB.supVoltaCampo(mskDtIniValidade)
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(mskDtIniValidade.FormattedText) Then
                modSULIB.supSMsgBox("Data inválida.", 48)
                modSULIB.supVoltaCampo(mskDtIniValidade)
                Exit Sub
            End If
            mskDtIniValidade.Enabled = False
            locDtRef = "01/" & mskDtIniValidade.FormattedText
            glfParamVerbas.dtRef = locDtRef
            subCarregaVerbasGrid()
            sbbButtonBar.Buttons("Grava").Enabled = True
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            ' Without permission for this menu and button, the cursor is reset and nothing is
            ' saved.
            If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' A dataset index of zero is taken as an empty grid.
            If glfGrid.Dados.Index = 0 Then
                modSULIB.supSMsgBox("Nenhuma verba foi informada.", 48)
                Exit Sub
            End If
            ' Rewinds so glfParamVerbas reads the rows from the first one.
            glfGrid.Dados.MoveFirst()
            glfParamVerbas.NmMenu = CStr(sbbButtonBar.Menu.Name)
            glfParamVerbas.dtRef = locDtRef
            glfParamVerbas.Dados = glfGrid.Dados
            If glfParamVerbas.Grava() Then
                VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                ' After a successful save the form is cleared for the next entry.
                modSULIB.supLimpaForm(Me)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the grid's rows with the codes loaded for locDtRef. If none are found, one empty
    ''' row is added so the first code can be typed. If Carrega returns False, the grid stays empty.
    ''' </summary>
    Private Sub subCarregaVerbasGrid()
        glfGrid.Dados.DeleteAll()
        glfParamVerbas.dtRef = locDtRef
        If glfParamVerbas.Carrega() Then
            If Not glfParamVerbas.Dados.EOF Then
                glfGrid.Dados.MoveFirst()
                glfParamVerbas.Dados.MoveFirst()
                Do While Not glfParamVerbas.Dados.EOF
                    glfGrid.Dados.Insert()
                    ' Copies only the code and the description for each loaded record.
                    glfGrid.Dados.FieldByName("CD_VERBA").AsInteger = glfParamVerbas.Dados.Fields("CD_VERBA").AsInteger
                    glfGrid.Dados.FieldByName("DS_VERBA").AsString = glfParamVerbas.Dados.Fields("DS_VERBA").AsString
                    glfParamVerbas.Dados.MoveNext()
                Loop
                glfGrid.Atualiza()
            Else
                glfGrid.Dados.Insert()
                glfGrid.MontaGrid()
                glfGrid.Atualiza()
            End If
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            mskDtIniValidade.Text = VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0)
            mskDtIniValidade.Enabled = True
            ' locDtRef stays empty until a month is confirmed again, so lookups and saving depend
            ' on re-entering the month.
            locDtRef = ""
            glfParamVerbas.dtRef = ""
            glfParamVerbas.cdverba = 0
            sbbButtonBar.Buttons("Grava").Enabled = False
            trgVerbas.Clear()
            glfGrid.Dados.DeleteAll()
            ' Focus goes back to the month field, which is where a new entry starts.
            modSULIB.supVoltaCampo(mskDtIniValidade)
            locIndexGrid = 0
            locSelecionou = False
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Value is left untouched, so grid cells show no tooltip text.
    ''' </summary>
    Private Sub trgVerbas_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgVerbas.FetchToolTip
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
