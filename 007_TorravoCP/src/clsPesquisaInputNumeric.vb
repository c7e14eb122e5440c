' Builds one numeric filter on a search form: a masked input box, plus a second "to" box and an
' "Até" label when the filter is a range. It forwards the boxes' events to the shared filter
' container and turns the typed values into SQL predicates and caption text. Inicializa must run
' first, because it stores the container and input control, creates the boxes and registers them
' on the input control; ReturnSQL, GetFilterText and Limpa read them back from there. For the UG
' type, a group object created in Inicializa serves lookup, validation and IN-list expansion,
' while the credor type uses the supplier lookups.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports SULibrary
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports CP.Dominio
Imports GARMETIX.Financeira.Aplicacao.FichaCredor

''' <summary>
''' Implements IPesquisaInput so the search framework can drive this numeric input through the same
''' calls as other input kinds.
''' </summary>
Friend Class clsPesquisaInputNumeric
    Implements IPesquisaInput, IDisposable

    Private WithEvents glfItem As SUControls.SUMask
    ''' <summary>
    ''' Created only when the filter is a range, so it stays Nothing otherwise; ReturnSQL tests for
    ''' that before reading it.
    ''' </summary>
    Private WithEvents glfItemAte As SUControls.SUMask
    ''' <summary>
    ''' Created only for a range in advanced mode, so it stays Nothing for standard-mode ranges.
    ''' </summary>
    Private lbl As VBLibrary.VB6Label

    Private glfPesquisaFiltros As clsPesquisaFiltros
    ''' <summary>
    ''' Decides whether predicates compare a quoted, mask-formatted string or the bare Val of the
    ''' text.
    ''' </summary>
    Private glfPesquisarComMascara As Boolean
    Private glfInputControl As clsPesquisaInput
    Private glfInputType As enumInputType
    ''' <summary>
    ''' Instantiated only for the UG input type; every member that touches it first checks
    ''' glfInputType.
    ''' </summary>
    Private clsGrupoUnidadeGestora As objGrupoUnidadeGestora
    ''' <summary>
    ''' Set in Inicializa: TodasCentralizadas when glbTipoInstituicao is 1, SomenteUG otherwise.
    ''' </summary>
    Private glfTipoGrupoUG As enuTipoGrupoUnidadeGestora
    ''' <summary>
    ''' Releases the group object, which exists only for the UG input type.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        If glfInputType = enumInputType.enuUG Then
            clsGrupoUnidadeGestora = Nothing
        End If
    End Sub
    Public Sub Inicializa(ByVal parPesquisaFiltros As clsPesquisaFiltros, ByVal parInputConfig As SULibrary.clsContainer) Implements IPesquisaInput.Inicializa
        Dim bState As Boolean

        glfPesquisaFiltros = parPesquisaFiltros
        glfInputControl = glfPesquisaFiltros.InputControl

        ' A range ("de/até") filter is signalled only by InputType 3; the same integer is then
        ' kept as the input type.
        glfInputControl.DeAte = parInputConfig.Fields("InputType").AsInteger = 3
        glfInputType = parInputConfig.Fields("InputType").AsInteger

        If glfInputType = enumInputType.enuUG Then
            If glbTipoInstituicao = 1 Then
                glfTipoGrupoUG = enuTipoGrupoUnidadeGestora.TodasCentralizadas
            Else
                glfTipoGrupoUG = enuTipoGrupoUnidadeGestora.SomenteUG
            End If
        End If

        glfPesquisarComMascara = parInputConfig.Fields("PesquisarComMascara").Value

        ' Controls are visible for advanced inputs, or for standard inputs while the search itself
        ' is not in advanced mode.
        bState = glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Or (Not glfPesquisaFiltros.Pesquisa.IsPesquisaAvancada And glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputPadrao)

        ' Standard-mode boxes get a "ps_" name prefix so they do not clash with the advanced box
        ' of the same filter.
        glfItem = CType(glfPesquisaFiltros.Pesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Add("suMask.ocxMask", IIf(glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada, "ps_", "") & parInputConfig.Fields("Nome").AsString, glfInputControl.Parent)

        With glfItem
            .Visible = bState
            .Caption = ""

            .Left = 120
            .Top = 360
            .Height = 285

            ' Default width fills the parent minus the left margin on both sides.
            .Width = glfInputControl.Parent.Width - (glfItem.Left * 2)

            If glfInputControl.DeAte = False Then
                ' Single value: 115 twips per mask character if that plus both margins fits, else
                ' full width. Example: 10-char mask gives 1150; 1150+240 < 3000, so width is 1150.
                .Width = IIf((VB6.Len6(parInputConfig.Fields("Mascara").AsString) * 115) + (.Left * 2) < glfInputControl.Parent.Width, VB6.Len6(parInputConfig.Fields("Mascara").AsString) * 115, glfInputControl.Parent.Width - (.Left * 2))

            Else
                ' Range: half of what is left after reserving 350 for the "Até" label. Example:
                ' parent 3000 gives 2760, then (2760-350)/2 = 1205.
                .Width = (.Width - 350) / 2
            End If

            If glfInputType = enumInputType.enuUG Then
                clsGrupoUnidadeGestora = New objGrupoUnidadeGestora

                ' UG and credor boxes show a help button that opens a lookup (see
                ' glfItem_ButtonClick).
                .HelpButton = True

                If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
                    .Width = glfInputControl.Parent.Width - (.Left * 2)
                    .DescriptionLength = 14
                Else
                    .DescriptionLength = 0
                    ' Standard mode hides the description and adds 300 to the mask width to leave
                    ' room for the help button.
                    .Width = (VB6.Len6(parInputConfig.Fields("Mascara").AsString) * 115) + 300
                End If

                If glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada Then
                    .Top = 480
                    ' CreateLabelPesquisaPadrao places the caption label and returns the left
                    ' position for the box; False marks this as the "from" box.
                    .Left = parPesquisaFiltros.CreateLabelPesquisaPadrao(.Width, parInputConfig, glfInputControl.Parent, bState, False)
                End If

            ElseIf glfInputType = enumInputType.enuCodigoCredor Then
                .HelpButton = True

                If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
                    .Width = glfInputControl.Parent.Width - (.Left * 2)
                    .DescriptionLength = 14
                Else
                    .DescriptionLength = 0
                    .Width = (VB6.Len6(parInputConfig.Fields("Mascara").AsString) * 115) + 300
                End If

                If glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada Then
                    .Top = 480
                    .Left = parPesquisaFiltros.CreateLabelPesquisaPadrao(.Width, parInputConfig, glfInputControl.Parent, bState, False)
                End If

            ElseIf glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada Then
                ' Other standard inputs fall back to a fixed 2000 when the mask width would not
                ' fit.
                .Width = IIf(((VB6.Len6(parInputConfig.Fields("Mascara").AsString) * 115)) + (.Left * 2) < glfInputControl.Parent.Width, (VB6.Len6(parInputConfig.Fields("Mascara").AsString) * 115), 2000)

                .Top = 480
                .Left = parPesquisaFiltros.CreateLabelPesquisaPadrao(.Width, parInputConfig, glfInputControl.Parent, bState, False)
            End If

            .Alignment = SUControls.SUMaskAlignment.LeftJustify
            ' Numbers are kept as strings and empty is not read as zero, so a blank box can be
            ' told apart from 0.
            .ConsiderNumberAsString = True
            .ConsiderNullAsZero = False
            .DataType = SUControls.SUMaskDataType.Numeric
            .Mask = parInputConfig.Fields("Mascara").AsString
            .Required = False
            .Scrollbars = SUControls.SUMaskScrollbars.suNone
            .Text = ""
        End With

        ' Registering the box lets Limpa and the framework reach it through the input control.
        glfInputControl.CtlInput = glfItem

        If glfInputControl.DeAte = True Then
            If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
                lbl = CType(parPesquisaFiltros.Pesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Add("vb.Label", "lbl" & parInputConfig.Fields("Nome").AsString & "_Ate", glfInputControl.Parent)

                With lbl
                    .Visible = bState

                    .Caption = "Até"

                    ' The label sits 50 twips right of the first box and 50 lower to line up with
                    ' its text.
                    .Left = glfItem.Left + glfItem.Width + 50
                    .Top = glfItem.Top + 50

                    .Height = 225
                    .AutoSize = True
                End With

                glfInputControl.CtlLabelAte = lbl
            End If

            glfItemAte = CType(parPesquisaFiltros.Pesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Add("suMask.ocxMask", IIf(glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada, "ps_", "") & parInputConfig.Fields("Nome").AsString & "_Ate", glfInputControl.Parent)

            With glfItemAte
                .Visible = bState

                .Caption = ""

                ' Both range boxes share one width so they line up.
                .Width = glfItem.Width

                If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
                    ' With AutoSize on, lbl.Width already reflects the caption, so the second box
                    ' follows it with a 70 twip gap.
                    .Left = lbl.Left + lbl.Width + 70
                    .Top = 360
                Else
                    .Top = 480
                    ' True tells CreateLabelPesquisaPadrao that this is the "to" box.
                    .Left = parPesquisaFiltros.CreateLabelPesquisaPadrao(.Width, parInputConfig, glfInputControl.Parent, bState, True)
                End If

                .Height = 285

                .ConsiderNumberAsString = True
                .ConsiderNullAsZero = False
                .DataType = SUControls.SUMaskDataType.Numeric
                .Mask = parInputConfig.Fields("Mascara").AsString
                .Required = False
                .Scrollbars = SUControls.SUMaskScrollbars.suNone
                .Text = ""
            End With

            glfInputControl.CtlInputAte = glfItemAte
        End If
    End Sub
    ''' <summary>
    ''' Records focus on the container and, in advanced mode, scrolls the filter panel to this
    ''' filter's Order.
    ''' </summary>
    Private Sub glfItem_Enter() Handles glfItem.Enter
        glfPesquisaFiltros.FiltroCurrentFocus = glfItem

        If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
            glfPesquisaFiltros.ScrollTo(glfInputControl.Order)
        End If
    End Sub
    Private Sub glfItemAte_Enter() Handles glfItemAte.Enter
        glfPesquisaFiltros.FiltroCurrentFocus = glfItemAte

        If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
            glfPesquisaFiltros.ScrollTo(glfInputControl.Order)
        End If
    End Sub
    ''' <summary>
    ''' Keys go to the shared handler so every filter reacts to them the same way.
    ''' </summary>
    Private Sub glfItem_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfItem.KeyDown
        glfPesquisaFiltros.Filtros_KeyDown(KeyCode, Shift, Nothing)
    End Sub
    Private Sub glfItemAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfItemAte.KeyDown
        glfPesquisaFiltros.Filtros_KeyDown(KeyCode, Shift, Nothing)
    End Sub
    ''' <summary>
    ''' Produces one predicate for whichever box is passed. The "from" box yields "&gt;=" when the
    ''' "to" box holds a positive number, else "="; the "to" box yields "&lt;=". Example, no mask:
    ''' from 100, to 250 gives "campo &gt;= 100" and "campo &lt;= 250"; with "to" blank, "campo =
    ''' 100". A blank box yields "".
    ''' </summary>
    Public Function ReturnSQL(ByVal parItem As Control) As String Implements IPesquisaInput.ReturnSQL
        Dim sSql As String
        Dim bMaiorQueZero As Decimal

        bMaiorQueZero = 0

        If glfItemAte IsNot Nothing Then
            If Trim(glfItemAte.Text) <> "" Then
                ' A "to" value of zero or less leaves the "from" comparison as equality.
                If CDec(glfItemAte.Text) > 0 Then
                    bMaiorQueZero = glfItemAte.Text
                End If
            End If
        End If

        sSql = ""

        If parItem Is glfItem Then
            If Trim(glfItem.Text) <> "" Then
                If glfInputType = enumInputType.enuUG Then
                    clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = glfItem.Text

                    ' If the typed code matches a group record, a consolidated group expands to
                    ' every UG below 8000, otherwise the group's own list follows IN; with no
                    ' match the plain comparison is used.
                    If clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(True, glfTipoGrupoUG) Then
                        If clsGrupoUnidadeGestora.Consolidado Then
                            sSql = glfInputControl.FieldName & " IN (" & funRetornaUGsConsolidado() & ")"
                        Else
                            sSql = glfInputControl.FieldName & " IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If
                    Else
                        If glfPesquisarComMascara Then
                            ' With masking, the value is formatted through funRetornaMascara and
                            ' compared as a quoted string.
                            sSql = glfInputControl.FieldName & IIf(bMaiorQueZero > 0, " >", " ") & "= '" & VB6.Format6(glfItem.Text, funRetornaMascara(glfItem.Text, glfItem.Mask), 0, 0) & "'"
                        Else
                            sSql = glfInputControl.FieldName & IIf(bMaiorQueZero > 0, " >", " ") & "= " & Val(glfItem.Text)
                        End If
                    End If
                Else
                    If glfPesquisarComMascara Then
                        sSql = glfInputControl.FieldName & IIf(bMaiorQueZero > 0, " >", " ") & "= '" & VB6.Format6(glfItem.Text, funRetornaMascara(glfItem.Text, glfItem.Mask), 0, 0) & "'"
                    Else
                        sSql = glfInputControl.FieldName & IIf(bMaiorQueZero > 0, " >", " ") & "= " & Val(glfItem.Text)
                    End If
                End If
            End If
        ElseIf parItem Is glfItemAte Then
            If Trim(glfItemAte.Text) <> "" Then
                If glfPesquisarComMascara Then
                    ' The "to" box is formatted with its own Mask directly, not through
                    ' funRetornaMascara.
                    sSql = glfInputControl.FieldName & " <= '" & VB6.Format6(glfItemAte.Text, glfItemAte.Mask, 0, 0) & "'"
                Else
                    sSql = glfInputControl.FieldName & " <= " & Val(glfItemAte.Text)
                End If
            End If
        End If

        Return sSql
    End Function
    ''' <summary>
    ''' Builds the caption shown for an active filter: the label caption, a space, then the
    ''' formatted or Val value of the box passed in.
    ''' </summary>
    Public Function GetFilterText(ByVal parItem As Control) As String Implements IPesquisaInput.GetFilterText
        Dim sFilterText As String
        Dim bMaiorQueZero As Decimal

        bMaiorQueZero = 0

        If glfItemAte IsNot Nothing Then
            If Trim(glfItemAte.Text) <> "" Then
                If CDec(glfItemAte.Text) > 0 Then
                    bMaiorQueZero = glfItemAte.Text
                End If
            End If
        End If

        sFilterText = ""

        If parItem Is glfItem Then
            If Trim(glfItem.Text) <> "" Then
                If glfPesquisarComMascara Then
                    sFilterText = glfInputControl.CtlLabel.Caption & " " & VB6.Format6(glfItem.Text, glfItem.Mask, 0, 0)
                Else
                    sFilterText = glfInputControl.CtlLabel.Caption & " " & Val(glfItem.Text)
                End If
            End If
        ElseIf parItem Is glfItemAte Then
            If Trim(glfItemAte.Text) <> "" Then
                If glfPesquisarComMascara Then
                    sFilterText = glfInputControl.CtlLabelAte.Caption & " " & VB6.Format6(glfItemAte.Text, glfItemAte.Mask, 0, 0)
                Else
                    sFilterText = glfInputControl.CtlLabelAte.Caption & " " & Val(glfItemAte.Text)
                End If
            End If
        End If

        Return sFilterText
    End Function
    ''' <summary>
    ''' Clears both boxes through the input control's references.
    ''' </summary>
    Public Sub Limpa() Implements IPesquisaInput.Limpa
        CType(glfInputControl.CtlInput, SUControls.SUMask).Text = ""
        If glfInputControl.DeAte = True Then
            CType(glfInputControl.CtlInputAte, SUControls.SUMask).Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Any edit clears ReturnSelectRegister on the search.
    ''' </summary>
    Private Sub glfItem_Change() Handles glfItem.Change
        glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False
    End Sub
    Private Sub glfItemAte_Change() Handles glfItemAte.Change
        glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False
    End Sub
    ''' <summary>
    ''' UG opens the group lookup into the box. Credor looks up the "Fornecedor" table suffixed with
    ''' the filter's UG code, or 0 without a UG filter. A selection is written to the box and the
    ''' global is reset so it does not leak into the next lookup. TAB then moves focus on, which
    ''' raises Leave and its validation.
    ''' </summary>
    Private Sub glfItem_ButtonClick() Handles glfItem.ButtonClick
        If glfInputType = enumInputType.enuUG Then
            clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(glfItem, glfTipoGrupoUG, "")
        ElseIf glfInputType = enumInputType.enuCodigoCredor Then
            Dim iCodigoFornecedor As Integer

            If glfPesquisaFiltros.ExistsUG() Then
                iCodigoFornecedor = glfPesquisaFiltros.GetUG()
            Else
                iCodigoFornecedor = 0
            End If

            ' A negative UG code skips the lookup entirely.
            If iCodigoFornecedor > -1 Then
                funConsultaTabela("Fornecedor" & iCodigoFornecedor, True)

                If glbItemSelect <> "" Then
                    glfItem.Text = glbItemSelect

                    glbItemSelect = VBLibrary.VB6VariantMethods.Null6

                    SendKeys("{TAB}", False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' On leaving the box, UG codes are checked and their description shown. Credor codes above
    ''' zero are validated and the supplier name is fetched; when no name comes back, supVoltaCampo
    ''' is called with the box, else the name fills the description.
    ''' </summary>
    Private Sub glfItem_Leave() Handles glfItem.Leave
        Dim sNome As String = ""
        Dim iCodigoFornecedor As Integer

        If glfInputType = enumInputType.enuUG Then
            If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(glfItem, glfTipoGrupoUG, False) Then
                glfItem.Description = clsGrupoUnidadeGestora.dsGrupoUnidadeGestora
            End If
        ElseIf glfInputType = enumInputType.enuCodigoCredor Then
            If Val(glfItem.Text) > 0 Then
                If supValidaCampo(glfItem) Then
                    If glfPesquisaFiltros.ExistsUG() Then
                        iCodigoFornecedor = glfPesquisaFiltros.GetUG()
                    Else
                        iCodigoFornecedor = 0
                    End If

                    sNome = funBuscaFornecedor(Val(glfItem.Text), iCodigoFornecedor, True)

                    If sNome = Nothing Then
                        supVoltaCampo(glfItem)
                    Else
                        glfItem.Description = sNome
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the codes of all UGs below 8000 as a comma list for an IN clause, e.g. rows 1, 2, 15
    ''' give "1,2,15".
    ''' </summary>
    Private Function funRetornaUGsConsolidado() As String
        If supCreateRecordset("SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 8000", 0, glbDatabase, glbDatabaseMvtoODBC, TipoRecordset.snp_SomenteLeitura, glbPlataforma) = True Then
            funRetornaUGsConsolidado = ""

            Do While Not glbSnapShot.EOF
                ' Adds a comma before every code except the first.
                If Trim(funRetornaUGsConsolidado) <> "" Then funRetornaUGsConsolidado = funRetornaUGsConsolidado & ","

                funRetornaUGsConsolidado = funRetornaUGsConsolidado & glbSnapShot("cdUnidadeGestora").Value

                glbSnapShot.MoveNext()
            Loop
        End If
    End Function
    ''' <summary>
    ''' The flag is ignored; both Dispose paths just run Class_Terminate_VB6.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' No finalizer needs to run once the group object is released.
        GC.SuppressFinalize(Me)
    End Sub
End Class
