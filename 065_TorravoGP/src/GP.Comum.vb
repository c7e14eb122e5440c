Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrSelecionaEntidade
    Inherits SUControlador

    ''' <summary>
    ''' Row store behind the grid. Index 0 is never displayed, grid row N reads element N, and
    ''' trgEntidade.Rows is kept equal to the upper bound. campo1 holds the entity code and campo2
    ''' its name.
    ''' </summary>
    Private locMatrizEntidade() As typQualquer
    Private locContador As Short

    Public WithEvents chkSomente As ISUCheckBox

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents trgEntidade As ISUGrid

    ''' <summary>
    ''' Sets the shared option to paSumetido when the box is checked and to paNao otherwise.
    ''' </summary>
    Sub chkSomente_Click()

        Try
            If chkSomente.Value Then
                glbSelecaoAutonomo.inOpcaoConsiderar = paSumetido
            Else
                glbSelecaoAutonomo.inOpcaoConsiderar = paNao
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the same mapping as the click handler, but does nothing when supValidaCampo rejects
    ''' the check box.
    ''' </summary>
    Sub chkSomente_Leave()

        Try
            If Not supValidaCampo(chkSomente) Then
                Exit Sub
            End If

            If chkSomente.Value Then
                glbSelecaoAutonomo.inOpcaoConsiderar = paSumetido
            Else
                glbSelecaoAutonomo.inOpcaoConsiderar = paNao
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub sbbButtonBar_Grava()

        Try
            Dim locIndice As Short

            ' Finds the first row whose trimmed code is "0" or whose numeric value is positive. If
            ' the loop runs past the upper bound, no row qualifies and saving is refused.
            For locIndice = 1 To VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
                If Trim(locMatrizEntidade(locIndice).campo1) = "0" OrElse Val(locMatrizEntidade(locIndice).campo1) > 0 Then
                    Exit For
                End If
            Next

            If locIndice > VB6ArrayMethods.UBound6(locMatrizEntidade, 1) Then
                supSMsgBox("Selecione uma Entidade!", vbExclamation)
                supVoltaCampo(trgEntidade)
                Exit Sub
            End If

            ' Rebuilds the shared array from scratch, leaving index 0 unused as the local one
            ' does, and copies every row's trimmed code, blanks included. Rows "12", "7" and an
            ' empty trailing row give an array with upper bound 3 whose last element is "".
            ReDim glbSelecaoAutonomo2(0)
            For locIndice = 1 To VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
                ReDim Preserve glbSelecaoAutonomo2(VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1) + 1)
                glbSelecaoAutonomo2(VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)) = Trim(locMatrizEntidade(locIndice).campo1)
            Next

            ' Disables Grava before closing, so the save cannot run a second time on this form.
            sbbButtonBar.Buttons("Grava").Enabled = paNao
            supFechaForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub sbbButtonBar_Limpa()

        Try
            LimpaCampos()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the row at trgEntidade.RowIndex by shifting each later row up one slot and then
    ''' shrinking the array. With codes A, B, C and RowIndex 2, C is copied into slot 2 and the
    ''' upper bound drops to 2, leaving A, C. This relies on trgEntidade.Rows matching the array's
    ''' upper bound.
    ''' </summary>
    Private Sub ExcluiNovaLinhaEntidade()

        Dim locIndice As Short

        If trgEntidade.RowIndex > 0 Then
            For locIndice = trgEntidade.RowIndex + 1 To trgEntidade.Rows
                locMatrizEntidade(locIndice - 1).campo1 = locMatrizEntidade(locIndice).campo1
                locMatrizEntidade(locIndice - 1).campo2 = locMatrizEntidade(locIndice).campo2
            Next

            ReDim Preserve locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1) - 1)
            ' An empty array would leave the grid with no rows, so a fresh blank row is added
            ' instead.
            If VB6ArrayMethods.UBound6(locMatrizEntidade, 1) = 0 Then
                IncluiNovaLinhaEntidade()
            Else
                trgEntidade.Rows = VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
                trgEntidade.Refresh(0)
            End If
        End If
    End Sub

    Sub Form_Load()

        ajustaPropriedadesPadrao(Me.Form)

        ' The check box is hidden when glbItemSelect holds "gpstomador" at load time.
        If glbItemSelect = "gpstomador" Then
            chkSomente.Visible = False
        End If

        If glbSelecaoAutonomo.inTipoEntidade = 1 Then
            Me.Form.Text = Me.Form.Text & "/Contribuinte Individual"
            chkSomente.Text = chkSomente.Text & "/Contribuinte Individual"
        End If

        ' The help button on column 1 is what raises trgEntidade_ButtonClick for the entity
        ' lookup.
        trgEntidade.Column(1).HelpButton = paSumetido
        trgEntidade.Enabled = paSumetido
        trgEntidade.ColumnIndex = 1

        ReDim locMatrizEntidade(0)

        If glbSelecaoAutonomo.inOpcaoConsiderar = paSumetido Then
            chkSomente.Value = paSumetido
        Else
            chkSomente.Value = paNao
        End If

        Try
            ' An upper bound of 0 means no earlier selection was saved. Otherwise each saved code
            ' gets a row, with "0" shown as "Todas" and any other code named through
            ' BuscaDescricao.
            If VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1) = 0 Then
                IncluiNovaLinhaEntidade()
                locMatrizEntidade(1).campo1 = "0"
                locMatrizEntidade(1).campo2 = "Todos"
            Else
                For locContador = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
                    IncluiNovaLinhaEntidade()
                    locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1)).campo1 = Trim(glbSelecaoAutonomo2(locContador))
                    With locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1))
                        .campo2 = If(glbSelecaoAutonomo2(locContador) = "0", "Todas", BuscaDescricao("EntidadeExterna", glbSelecaoAutonomo2(locContador), "cdEntidade", "nmEntidade", ""))
                    End With
                Next locContador
                ' Adds a trailing blank row for typing a further code. IncluiNovaLinhaEntidade
                ' skips it when a "0" row is present.
                IncluiNovaLinhaEntidade()
            End If
            trgEntidade.Refresh(0)
        Catch ex As Exception
            ReDim glbSelecaoAutonomo2(0)
            IncluiNovaLinhaEntidade()
            locMatrizEntidade(1).campo1 = "0"
            locMatrizEntidade(1).campo2 = "Todos"
            trgEntidade.Refresh(0)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank row unless some row already holds code "0". Once that row exists the grid
    ''' cannot grow, whether through RowInsert or Form_Load.
    ''' </summary>
    Private Sub IncluiNovaLinhaEntidade()

        Dim locIndice As Short

        For locIndice = 0 To VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
            If Trim(locMatrizEntidade(locIndice).campo1) = "0" Then
                Exit Sub
            End If
        Next locIndice
        ReDim Preserve locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1) + 1)
        trgEntidade.Rows = VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
        trgEntidade.Refresh(0)
    End Sub

    Private Sub InicializaObjetos()

        chkSomente.Value = paNao

        ReDim locMatrizEntidade(0)
        IncluiNovaLinhaEntidade()
        locMatrizEntidade(1).campo1 = "0"
        locMatrizEntidade(1).campo2 = "Todos"

        trgEntidade.Refresh(0)

    End Sub

    ''' <summary>
    ''' Leaves one empty row with no default code, unlike InicializaObjetos.
    ''' </summary>
    Private Sub Limpa_Options()

        Try
            ReDim locMatrizEntidade(0)
            ReDim Preserve locMatrizEntidade(1)
            trgEntidade.Rows = 1
            trgEntidade.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub LimpaCampos()

        InicializaObjetos()

    End Sub

    Sub trgEntidade_CellChange()

        Try
            supTGCellChange(trgEntidade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgEntidade_ButtonClick()

        Try
            ' Only column 1 has a lookup. It fills the glb* globals that supConsultaTabela reads:
            ' title, table, fields, headers, widths, the returned field and the SQL.
            Select Case trgEntidade.ColumnIndex
                Case 1
                    glbTituloConsulta = "Entidade Externa"
                    glbNomeTabela = "EntidadeExterna"
                    glbCampo = "CdEntidade @NmEntidade cdCategoriaTrabalhador"
                    glbNomeColunas = "[Código] [Descrição] [Categoria do Trabalhador]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "CdEntidade"
                    glbSQL = "Select cdEntidade, nmEntidade, cdCategoriaTrabalhador from EntidadeExterna "

                    ' When inTipoEntidade is 1 the query keeps only categories 13 through 18.
                    ' Otherwise it excludes exactly those categories and relabels the third
                    ' column.
                    If glbSelecaoAutonomo.inTipoEntidade = 1 Then
                        glbTituloConsulta = "Entidade Externa/Contribuinte Individual"
                        glbSQL = glbSQL & " where (CdCategoriaTrabalhador = 13"
                        glbSQL = glbSQL & "  OR  CdCategoriaTrabalhador = 14"
                        glbSQL = glbSQL & "  OR  CdCategoriaTrabalhador = 15"
                        glbSQL = glbSQL & "  OR  CdCategoriaTrabalhador = 16"
                        glbSQL = glbSQL & "  OR  CdCategoriaTrabalhador = 17"
                        glbSQL = glbSQL & "  OR  CdCategoriaTrabalhador = 18)"
                    Else
                        glbNomeColunas = "[Código] [Descrição] [Código Pagto GPS]"
                        glbSQL = glbSQL & " where (CdCategoriaTrabalhador <> 13"
                        glbSQL = glbSQL & "  AND  CdCategoriaTrabalhador <> 14"
                        glbSQL = glbSQL & "  AND  CdCategoriaTrabalhador <> 15"
                        glbSQL = glbSQL & "  AND  CdCategoriaTrabalhador <> 16"
                        glbSQL = glbSQL & "  AND  CdCategoriaTrabalhador <> 17"
                        glbSQL = glbSQL & "  AND  CdCategoriaTrabalhador <> 18)"
                    End If
                    glbSQL = glbSQL & " order by NmEntidade"

                    glbNomeDatabase = ""
                    ' The lookup runs against the company database's connection string rather than
                    ' a named database.
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                Case Else
                    Exit Sub

            End Select

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup closed without a choice. Otherwise the value
            ' is placed in the grid, a Tab keystroke is sent, and the global is cleared so it is
            ' not reused.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgEntidade)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text on demand from the row store: column 1 is the code and column 2 the name.
    ''' Both are trimmed.
    ''' </summary>
    Sub trgEntidade_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEntidade.Fetch

        Try
            Select Case Col
                Case 1
                    Value = Trim(locMatrizEntidade(Row).campo1)
                Case 2
                    Value = Trim(locMatrizEntidade(Row).campo2)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgEntidade_Enter()

        Try
            supTGGotFocus(trgEntidade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgEntidade_RowInsert(Row As Integer)

        Try
            IncluiNovaLinhaEntidade()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgEntidade_RowDelete(Row As Integer)

        Try
            ExcluiNovaLinhaEntidade()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgEntidade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEntidade.CellValidate

        Try
            Dim locIndice As Short

            Select Case Col
                ' Column 1 holds the code. Every accepted path stores the typed value in campo1
                ' and sets campo2 to a name.
                Case 1 'Código
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(locMatrizEntidade, 1) Then
                            Cancel = False
                            ExcluiNovaLinhaEntidade()
                            Exit Sub
                        ElseIf Row = 1 Then
                            locMatrizEntidade(Row).campo1 = "0"
                            locMatrizEntidade(Row).campo2 = "Todos"
                            trgEntidade.Refresh(0)
                            Exit Sub
                        End If

                    Else
                        If Row = 1 And Val(Value) = 0 Then
                            locMatrizEntidade(Row).campo1 = Value
                            locMatrizEntidade(Row).campo2 = "Todos"
                            trgEntidade.Refresh(0)
                            Exit Sub
                        End If
                        ' Rejects a code that another row already holds, comparing against the
                        ' trimmed input, and cancels the edit.
                        For locIndice = 1 To VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
                            If locMatrizEntidade(locIndice).campo1 = Trim(Value) And locIndice <> Row Then
                                supSMsgBox("Entidade já informado!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = paSumetido
                                Exit Sub
                            End If
                        Next

                        locMatrizEntidade(Row).campo2 = BuscaDescricao("EntidadeExterna", Value, "cdEntidade", "nmEntidade", "")

                        ' An empty name from BuscaDescricao means the code is not in
                        ' EntidadeExterna, so the edit is cancelled.
                        If locMatrizEntidade(Row).campo2 = "" Then
                            supSMsgBox("Entidade não cadastrado!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = paSumetido
                            Exit Sub
                        Else
                            locMatrizEntidade(Row).campo2 = BuscaDescricao("EntidadeExterna", Value, "cdEntidade", "nmEntidade", "")
                            trgEntidade.Refresh(0)
                        End If
                    End If
                    locMatrizEntidade(Row).campo1 = Value
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class

Public Class clrCancelaProcesso
    Inherits SUControlador

    Public WithEvents fraCancelaProcesso As ISUFrame

    Public WithEvents cmdCancela As ISUCommandButton

    Public WithEvents labnmProcesso As ISULabel

    Public WithEvents lblPrimeiraLinha2 As ISULabel

    Public WithEvents lblPrimeiraLinha1 As ISULabel

    Public WithEvents lblPrimeiraLinha0 As ISULabel

    Sub Form_Load()

        Try
            supAtribuiPermissaoBotoes(Me.Form)

            If supAmbienteDesktop() Then

                ' Centers the form horizontally inside mdiPrincipal. A parent ScaleWidth of 10000
                ' and a form ScaleWidth of 4000 give Left = 3000. The members are reached through
                ' late binding via CObj.
                CObj(Me.Form).MousePointer = 1
                CObj(Me.Form).Left = (mdiPrincipal.ScaleWidth - CObj(Me.Form).ScaleWidth) / 2

            End If

            supTornaLabelTransparente(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class

''' <summary>
''' A Button that never paints the dotted focus rectangle (ShowFocusCues is False), and whose own
''' CanFocus property returns False.
''' </summary>
Public Class GPFocuslessButton
    Inherits System.Windows.Forms.Button

    Protected Overrides ReadOnly Property ShowFocusCues() As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property CanFocus() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
