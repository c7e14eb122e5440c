' This partial form edits program records in the PPA database and the indicators attached to them.
' Lookup functions query the database for a macro-objective description and for the program's
' other versions, which are identified by dtAlteracao. The version queries take the program code
' from mskcdPrograma and fix cdChavePrimaria at 0. Control handlers switch tabPrograma to the page
' of the focused field and validate or truncate text on leave. The indicator buttons edit the
' in-memory array locIndicadores, which backs the trgIndicadores grid. Each query function routes
' errors to a label that shows a translated message box.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.SUScreen
Imports VBLibrary.Constants
Imports VBLibrary.Screen
Imports SULibrary.clsParameter
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmPPAPrograma2010
    Inherits SUControls.SUForm

    Public WithEvents mskdtAlteracao As SUControls.SUMask
    Public WithEvents mskcdPrograma As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cboCdTipoPrograma As SUControls.SUComboBox
    Public WithEvents txtdsPrograma As SUControls.SUMask
    Public WithEvents mskcdMacroObjetivo As SUControls.SUMask
    Public WithEvents txtdsObjetivo As SUControls.SUMask
    Public WithEvents lblTpPrograma As SUControls.SULabel
    Public WithEvents lblGerenteProg As SUControls.SULabel
    Public WithEvents tabPrograma_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents SuFrame1 As SUControls.SUFrame
    Public WithEvents mskcdMetaDesenvolvimentoSustentavel As SUControls.SUMask
    Public WithEvents cmdRemoveOBS As SUControls.SUCommandButton
    Public WithEvents cmdInsereOBS As SUControls.SUCommandButton
    Public WithEvents mskcdObjetivoDesenvolvimentoSustentavel As SUControls.SUMask
    Public WithEvents trgOBS As SUControls.SUGrid
    Private WithEvents glfGridDataODS As SULibrary.clsGridData

#Region "Variáveis Declaradas"

#Region "Variáveis Locais"
#End Region

#End Region


#Region "Funções do Form"


    ''' <summary>
    ''' Returns daMacroObjetivo for the given code. It returns "" when no row matches, when the
    ''' recordset cannot be created, or after an error.
    ''' </summary>
    Private Function funBuscaMacroObjetivo(ByVal parcdMacroObjetivo As Short) As String
        Dim rs As VBLibrary.DAORecordset

        funBuscaMacroObjetivo = ""

Aqui:
        On Error GoTo ErroHandler

        ' Str on a non-negative Short adds a leading space, for example Str(5) gives " 5", which
        ' is harmless inside the SQL text.
        If Not supCreateRecordset("SELECT TOP 1 daMacroObjetivo FROM PPAMacroObjetivo WHERE cdMacroObjetivo = " & Str(parcdMacroObjetivo), 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.OpenForwardOnly, glbPlataforma, rs) Then Exit Function

        If Not rs.EOF Then funBuscaMacroObjetivo = rs("daMacroObjetivo").Value

        rs.Close()

        Exit Function

        ' ==========================================================================================================================================================================================
        ' R O T I N A    D E    E R R O  
        ' ==========================================================================================================================================================================================
ErroHandler:
        ' After the message the function ends with whatever value it already holds, which is ""
        ' unless the row was read before the failure.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' True when the current program has at least one row whose dtAlteracao differs from the given
    ''' date, meaning other versions exist. It returns False on no match, on recordset failure or
    ''' after an error.
    ''' </summary>
    Private Function funVerificaDataDiferente(ByVal pardtAlteracaoAtual As Date) As Boolean

        Dim strSQL As String
        Dim rs As VBLibrary.DAORecordset
        strSQL = "SELECT dtAlteracao FROM PPAPrograma "

        funVerificaDataDiferente = False

Aqui:
        On Error GoTo ErroHandler

        strSQL = strSQL & "WHERE cdChavePrimaria = " & Str(0)
        ' Val turns non-numeric or empty mask text into 0, so the query then looks at program 0.
        strSQL = strSQL & " AND cdPrograma = " & CStr(Val(mskcdPrograma.Text))
        ' The date is converted to text and then to SQL literal form by supRetornaDataSQL before
        ' the comparison.
        strSQL = strSQL & " AND dtAlteracao <> " & supRetornaDataSQL(CStr(pardtAlteracaoAtual))


        If Not supCreateRecordset(strSQL, 0,
                              glbDataBasePA,
                              glbDataBasePAODBC,
                              SULibrary.TipoRecordset.OpenForwardOnly,
                              glbPlataforma,
                              rs) Then Exit Function

        If Not rs.EOF Then
            funVerificaDataDiferente = True
        Else
            funVerificaDataDiferente = False
        End If

        rs.Close()

        Exit Function

        ' ==========================================================================================================================================================================================
        ' R O T I N A    D E    E R R O  
        ' ==========================================================================================================================================================================================
ErroHandler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)


    End Function

    ''' <summary>
    ''' Returns the latest version date before the given one, or at or before it when
    ''' parFiltrarMenorOuIgual is set. If no such date exists it returns the input date, so callers
    ''' detect "none" by comparing the result with the argument.
    ''' </summary>
    Private Function funVerificaDataAnterior(ByVal pardtAlteracaoAtual As Date,
                                             Optional ByVal parFiltrarMenorOuIgual As Boolean = False) As Date
        Dim strSQL As String
        Dim rs As VBLibrary.DAORecordset
        strSQL = "SELECT MAX(dtAlteracao) dtAlteracao FROM PPAPrograma "

        strSQL = strSQL & "WHERE cdChavePrimaria = " & Str(0)
        strSQL = strSQL & " AND cdPrograma = " & CStr(Val(mskcdPrograma.Text))

        ' With dates 01/01 and 01/03 and input 01/03, the strict filter yields 01/01, while the
        ' inclusive filter yields 01/03 itself.
        If parFiltrarMenorOuIgual Then
            strSQL = strSQL & " AND dtAlteracao <= " & supRetornaDataSQL(CStr(pardtAlteracaoAtual))
        Else
            strSQL = strSQL & " AND dtAlteracao < " & supRetornaDataSQL(CStr(pardtAlteracaoAtual))
        End If


Aqui:
        On Error GoTo ErroHandler

        ' If the recordset cannot be created, the function exits before assigning, so it returns
        ' the default Date value.
        If Not supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.OpenForwardOnly, glbPlataforma, rs) Then Exit Function


        If rs.EOF Then
            funVerificaDataAnterior = pardtAlteracaoAtual
        Else
            ' MAX over no matching rows still returns one row, holding NULL, so this check rather
            ' than EOF is what catches the no-earlier-version case.
            If Not IsNull(rs("dtAlteracao").Value) Then
                funVerificaDataAnterior = rs("dtAlteracao").Value
            Else
                funVerificaDataAnterior = pardtAlteracaoAtual
            End If
        End If

        rs.Close()

        Exit Function

        ' ==========================================================================================================================================================================================
        ' R O T I N A    D E    E R R O  
        ' ==========================================================================================================================================================================================
ErroHandler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)


    End Function
    ''' <summary>
    ''' Mirrors funVerificaDataAnterior in the other direction. MIN over later dates gives the next
    ''' version, and the input date comes back when none is later.
    ''' </summary>
    Private Function funVerificaProximaData(ByVal pardtAlteracaoAtual As Date) As Date
        Dim strSQL As String
        Dim rs As VBLibrary.DAORecordset
        strSQL = "SELECT MIN(dtAlteracao) dtAlteracao FROM PPAPrograma "

        strSQL = strSQL & "WHERE cdChavePrimaria = " & Str(0)
        strSQL = strSQL & " AND cdPrograma = " & CStr(Val(mskcdPrograma.Text))
        strSQL = strSQL & " AND dtAlteracao > " & supRetornaDataSQL(CStr(pardtAlteracaoAtual))


Aqui:
        On Error GoTo ErroHandler

        If Not supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.OpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If rs.EOF Then
            funVerificaProximaData = pardtAlteracaoAtual
        Else
            ' As with MAX, an empty match gives a single NULL row here, not EOF.
            If Not IsNull(rs("dtAlteracao").Value) Then
                funVerificaProximaData = rs("dtAlteracao").Value
            Else
                funVerificaProximaData = pardtAlteracaoAtual
            End If
        End If

        rs.Close()

        Exit Function

        ' ==========================================================================================================================================================================================
        ' R O T I N A    D E    E R R O  
        ' ==========================================================================================================================================================================================
ErroHandler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function


#End Region

#Region "Funções dos Controles"
    ''' <summary>
    ''' Keeps the text at 30 characters or fewer while the user types, trimming the excess.
    ''' </summary>
    Private Sub cboAbrangencia_Change() Handles cboAbrangencia.Change
        Dim sel_start As Short

        ' Pending UI messages are processed before the text length is read.
        DoEvents6()

        If Len6(cboAbrangencia.Text) > 30 Then
            sel_start = cboAbrangencia.SelStart
            cboAbrangencia.Text = Strings.Left(cboAbrangencia.Text, 30)
            ' The caret position saved before the trim is put back, so typing continues where it
            ' was.
            cboAbrangencia.SelStart = sel_start
        End If
    End Sub

    ''' <summary>
    ''' Focusing this field shows tab page 2, where it sits.
    ''' </summary>
    Private Sub cboAbrangencia_Enter() Handles cboAbrangencia.Enter
        tabPrograma.Tab = 2
    End Sub

    Private Sub cboAbrangencia_Leave() Handles cboAbrangencia.Leave
        supValidaCampo(cboAbrangencia)
    End Sub
#End Region

#Region "Eventos Componentes"

    Private Sub cboCdTipoPrograma_Enter() Handles cboCdTipoPrograma.Enter

        tabPrograma.Tab = 0
        ' With nothing selected, the first item is chosen on entry, so the later validation sees a
        ' real value.
        If cboCdTipoPrograma.ListIndex = -1 Then cboCdTipoPrograma.ListIndex = 0

    End Sub
    Private Sub cboCdTipoPrograma_Leave() Handles cboCdTipoPrograma.Leave
        ' supCampoPreenchido runs only when validation passes, and its result is not used.
        If supValidaCampo(cboCdTipoPrograma) Then
            supCampoPreenchido(cboCdTipoPrograma)
        End If
    End Sub

    Private Sub cboPeriodicidade_Enter() Handles cboPeriodicidade.Enter
        tabPrograma.Tab = 2
    End Sub

    Private Sub cboPeriodicidade_Leave() Handles cboPeriodicidade.Leave

        If supValidaCampo(cboPeriodicidade) Then
            ' Unlike cboAbrangencia, the 15-character cap is applied once on leave, not on each
            ' change.
            If Len6(cboPeriodicidade.Text) > 15 Then cboPeriodicidade.Text = Strings.Left(cboPeriodicidade.Text, 15)
        End If
    End Sub

#End Region

#Region "Eventos Gerais"
    Private Sub cmdBuscaDatas_Click() Handles cmdBuscaDatas.Click

        ' The global filter is set before the lookup, so the PPAProgramaDatas list is limited to
        ' the current program code.
        glbWhere = " and cdPrograma = " & CStr(Val(mskcdPrograma.Text))

        funConsultaTabela("PPAProgramaDatas", True)

        ' A non-empty glbItemSelect after the lookup is taken as the chosen date.
        If glbItemSelect <> "" Then
            mskdtAlteracao.Text = glbItemSelect
            mskdtAlteracao.SetFocus()
            DoEvents6()
            ' The selection is cleared so a later lookup does not reuse it. The TAB then moves
            ' focus out of the date field as if the user had typed the date.
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If


    End Sub
    ''' <summary>
    ''' The button caption decides the mode. "In&amp;sere" checks for a duplicate and appends a new
    ''' slot, while any other caption overwrites the array entry at the grid's current row.
    ''' </summary>
    Private Sub cmdInsere_Click() Handles cmdInsere.Click
        If supCampoPreenchido(mskcdIndicador) Then
            Dim curArray As Short

            If cmdInsere.Caption = "In&sere" Then
                If funVerificaIndicadorDuplicado(mskcdIndicador.Text) Then
                    supSMsgBox("Não é possível duplicar indicador.", vbOKOnly + vbExclamation)
                    Exit Sub
                End If
                ' The new slot goes one past the current upper bound. For example, a bound of 3
                ' gives index 4, and ReDim Preserve keeps the earlier entries.
                curArray = UBound6(locIndicadores, 1) + 1
                ReDim Preserve locIndicadores(curArray)
            Else
                curArray = trgIndicadores.RowIndex
            End If
            ' CShort raises an error if the code text is not a valid Short. The earlier check only
            ' ensures the field is filled.
            locIndicadores(curArray).cdIndicador = CShort(mskcdIndicador.Text)
            locIndicadores(curArray).dsIndicador = mskcdIndicador.Description
            locIndicadores(curArray).cdUnidade = CShort(lbcdUnidadeMedida.Caption)
            locIndicadores(curArray).dsUnidade = lbdsUnidadeMedida.Caption
            ' The index values come from the form-level loc fields, not from controls, so they
            ' must be set before this button is pressed.
            locIndicadores(curArray).dsIndiceAtual = locIndiceAtual
            locIndicadores(curArray).dsIndicePrevisto = locIndicePrevisto
            locIndicadores(curArray).nrIndiceAno1 = locIndiceAno1
            locIndicadores(curArray).nrIndiceAno2 = locIndiceAno2
            locIndicadores(curArray).nrIndiceAno3 = locIndiceAno3
            locIndicadores(curArray).nrIndiceAno4 = locIndiceAno4
            locIndicadores(curArray).nmFonte = mskdsFonte.Text
            locIndicadores(curArray).dsPeriodicidade = cboPeriodicidade.Text
            locIndicadores(curArray).dtApuracao = mskdtApuracao.Text
            locIndicadores(curArray).dsAbrangencia = cboAbrangencia.Text
            locIndicadores(curArray).dsFormulaCalculo = mskdsFormula.Text
            ' A filled apuração date stores idApuracao as "N", and an empty date stores "S".
            If mskdtApuracao.Text <> "" Then
                locIndicadores(curArray).idApuracao = "N"
            Else
                locIndicadores(curArray).idApuracao = "S"
            End If
            ' Rows is set to the upper bound, not the element count. With bound 4 the grid shows 4
            ' rows while the array has 5 slots.
            trgIndicadores.Rows = UBound6(locIndicadores, 1)
            trgIndicadores.Refresh(0)
            ' The entry fields are cleared and focus returns to the indicator code, ready for the
            ' next insert.
            subLimpaCamposIndicadores()
            supVoltaCampo(mskcdIndicador)
        End If
    End Sub
    Private Sub cmdRemove_Click() Handles cmdRemove.Click
        ' Removal is delegated to the grid's RowDelete handler for the current row, and then the
        ' inputs are reset the same way as after an insert.
        trgIndicadores_RowDelete(trgIndicadores.RowIndex)
        subLimpaCamposIndicadores()
        supVoltaCampo(mskcdIndicador)
    End Sub
#End Region

End Class
