' Edits, for one competence month, calculation type and calculation sequence, which payroll items
' (verbas) are listed under each of eight pay-slip totals, together with the company-wide level,
' model and message settings. The user fills the three key fields, and CarregaGrid then loads
' every stored verba for that key into locArrayVerbas and locks the key. Moving between rows of
' trgBases first merges the visible rows of locArrayMostra back into locArrayVerbas
' (AtualizaArrayVerbas) and then filters in the new base's rows (MostraVerbas). The field
' locIndex, the selected base row, ties these steps together. Saving deletes and reinserts all
' verba rows for the key and then inserts or updates PORTAL_PARAMETROS_EMPRESA inside one
' transaction.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrPortalParametroContraCheque
    Inherits SUControlador

    ''' <summary>
    ''' One verba shown on the pay slip. nrItem is the trgBases row (1 to 8) it is filed under;
    ''' CellValidate stamps it from locIndex. cdVerba is the verba code, and dsVerba is its
    ''' description from the Verba table.
    ''' </summary>
    Friend Structure VerbasContraChequeIntranet
        Dim nrItem As Short
        Dim cdVerba As Short
        Dim dsVerba As String
    End Structure

    ''' <summary>
    ''' Numeric calculation type code used in every query keyed by competence, type and sequence. It
    ''' is filled from cboTpCalculo through the Carregar/Apurar helpers or from the competence
    ''' lookup.
    ''' </summary>
    Private locTpCalculo As Short
    Private LocInIncluir As Boolean
    ''' <summary>
    ''' Captions for the eight bases are held in indexes 1 to 8. Index 0 stays Nothing, so the
    ''' trgBases row number can be used directly as the index and as the nrItem saved with each
    ''' verba.
    ''' </summary>
    Private locArrayBases(8) As Object
    ''' <summary>
    ''' Every verba of the loaded key, across all bases. Element 0 is a placeholder and data starts
    ''' at index 1, which is why the loops here run from 1 to UBound6.
    ''' </summary>
    Private locArrayVerbas() As VerbasContraChequeIntranet
    ''' <summary>
    ''' The verbas of the base currently selected in trgBases, bound to trgVerbas through
    ''' trgVerbas_Fetch. It is 1-based like the grid, with an unused element 0.
    ''' </summary>
    Private locArrayMostra() As VerbasContraChequeIntranet
    ''' <summary>
    ''' Scratch buffer in which AtualizaArrayVerbas builds the merged list before copying it over
    ''' locArrayVerbas.
    ''' </summary>
    Private locArrayWork() As VerbasContraChequeIntranet
    ''' <summary>
    ''' Currently selected trgBases row. A value of 0 means no base is selected; in that case
    ''' AtualizaArrayVerbas does nothing and MostraVerbas clears the label.
    ''' </summary>
    Private locIndex As Short

    Public WithEvents trgBases As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskCdNivel As SUControls.ISUMask
    Public WithEvents mskCdModeloContracheque As SUControls.ISUMask
    Public WithEvents mskCdMensagemGeral As SUControls.ISUMask
    Public WithEvents mskCdMensagemAniversario As SUControls.ISUMask
    Public WithEvents mskDtCompetencia As SUControls.ISUMask
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents lblTipoCalculo As SUControls.ISULabel
    Public WithEvents lblSequenciaHabilitacao As SUControls.ISULabel
    Public WithEvents cmdNavegaTab As SUControls.ISUCommandButton
    Public WithEvents lbldsBase As SUControls.ISULabel
    Public WithEvents tabParametros As SUControls.ISUSSTab

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Writes the edits of the displayed base back into the full list. Entries of other bases are
    ''' kept as they were, and then every locArrayMostra row whose nrItem is not 0 is appended. Rows
    ''' added by RowInsert keep nrItem 0 until CellValidate stamps them, so blank grid lines are
    ''' dropped here. Example: the verbas have nrItem 1, 2, 1 and locIndex is 1. The grid shows the
    ''' two base-1 rows plus one untouched new row. The result is the nrItem-2 entry followed by the
    ''' two base-1 rows. Order within the list can change, but grouping by nrItem is preserved.
    ''' </summary>
    Private Sub AtualizaArrayVerbas()

        Dim locIndex1 As Short
        Dim locIndex2 As Short
        ' With no base selected, locArrayMostra does not belong to any base, so there is nothing
        ' to merge.
        If locIndex = 0 Then
            Exit Sub
        End If

        ' Restarts the buffer with only the placeholder element 0, so appended entries begin at
        ' index 1 as the rest of the code expects.
        ReDim locArrayWork(0)

        For locIndex1 = 1 To VB6ArrayMethods.UBound6(locArrayVerbas, 1)
            If locArrayVerbas(locIndex1).nrItem <> locIndex Then
                ReDim Preserve locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1) + 1)

                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).nrItem = locArrayVerbas(locIndex1).nrItem
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).cdVerba = locArrayVerbas(locIndex1).cdVerba
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).dsVerba = locArrayVerbas(locIndex1).dsVerba
            End If
        Next

        For locIndex2 = 1 To VB6ArrayMethods.UBound6(locArrayMostra, 1)
            If locArrayMostra(locIndex2).nrItem <> 0 Then
                ReDim Preserve locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1) + 1)

                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).nrItem = locArrayMostra(locIndex2).nrItem
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).cdVerba = locArrayMostra(locIndex2).cdVerba
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).dsVerba = locArrayMostra(locIndex2).dsVerba
            End If
        Next

        ' The merged list replaces locArrayVerbas. The work buffer is resized again at the start
        ' of the next call.
        locArrayVerbas = VB6Support.CloneArray6(locArrayWork, False)
    End Sub

    ''' <summary>
    ''' Returns the most recent competence stored with calculation type 9 and sequence 1, as a
    ''' two-digit month followed by a four-digit year, ready for the competence mask. If the query
    ''' fails, or the recordset is at EOF, the fixed "011900" value is returned instead.
    ''' </summary>
    Private Function BuscaUltimaDataCadastrada() As String

        Dim locUltimoMesCalculo As String

        locUltimoMesCalculo = "011900"

        glbSQL = "SELECT max(PORTAL_CONTRACHEQUE_PARAMETROS.dtCompetencia) as dtCompetencia FROM PORTAL_CONTRACHEQUE_PARAMETROS"
        glbSQL = glbSQL & " Where PORTAL_CONTRACHEQUE_PARAMETROS.tpCalculo = 9"
        glbSQL = glbSQL & " AND PORTAL_CONTRACHEQUE_PARAMETROS.sqHabilitacao = 1"

        ' No recordset argument is passed, so the result is read from the shared glbSnapShot
        ' below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma) Then Return locUltimoMesCalculo

        If Not glbSnapShot.EOF Then
            locUltimoMesCalculo = VB6Methods.Format6(glbSnapShot.Item("DtCompetencia").Value, "mmyyyy", 0, 0)
        End If

        BuscaUltimaDataCadastrada = locUltimoMesCalculo

    End Function

    ''' <summary>
    ''' Reads the company settings row and fills level, model and both messages. Each code field
    ''' also gets its description: LeNivel for the level, BuscaInformacaoTabela for the others.
    ''' Exclui is enabled only when a settings row exists. Because CarregaGrid calls this after
    ''' setting Exclui from the verba query, this routine decides the final state of that button.
    ''' </summary>
    Private Sub CarregaParametrosContraccheque()

        Dim locrstParametros As DAORecordset

        glbSQL = "SELECT NR_NIVEL_LOTACAO, CD_MODELO_CONTRACHEQUE,CD_MENSAGEM_GERAL,CD_MENSAGEM_ANIVERSARIO "
        glbSQL = glbSQL & " FROM PORTAL_PARAMETROS_EMPRESA"

        ' If the query fails, the fields keep whatever they held before.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma, locrstParametros) Then Exit Sub

        If Not locrstParametros.EOF Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            mskCdNivel.Text = locrstParametros.Item("NR_NIVEL_LOTACAO").Value
            ' The level text must be set before LeNivel, because LeNivel reads mskCdNivel.Text to
            ' look up the description.
            LeNivel()
            mskCdModeloContracheque.Text = locrstParametros.Item("CD_MODELO_CONTRACHEQUE").Value
            mskCdModeloContracheque.Description = BuscaInformacaoTabela("GP", "PORTAL_CONTRACHEQUE_MODELOS", "CD_MODELO_CONTRACHEQUE = " & locrstParametros.Item("CD_MODELO_CONTRACHEQUE").Value, "DS_MODELO_CONTRACHEQUE")
            mskCdMensagemGeral.Text = locrstParametros.Item("CD_MENSAGEM_GERAL").Value
            mskCdMensagemGeral.Description = BuscaInformacaoTabela("GP", "TEXTO", "CdTexto = " & locrstParametros.Item("CD_MENSAGEM_GERAL").Value, "NmTexto")
            mskCdMensagemAniversario.Text = locrstParametros.Item("CD_MENSAGEM_ANIVERSARIO").Value
            mskCdMensagemAniversario.Description = BuscaInformacaoTabela("GP", "TEXTO", "CdTexto = " & locrstParametros.Item("CD_MENSAGEM_ANIVERSARIO").Value, "NmTexto")
        Else
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The four company settings fields are switched together. They stay disabled until CarregaGrid
    ''' has loaded a key.
    ''' </summary>
    Private Sub HabilitaParametrosOutros(ByVal PHabilitar As Boolean)

        mskCdNivel.Enabled = PHabilitar
        mskCdModeloContracheque.Enabled = PHabilitar
        mskCdMensagemGeral.Enabled = PHabilitar
        mskCdMensagemAniversario.Enabled = PHabilitar

    End Sub

    ''' <summary>
    ''' Validates the three key fields, loads the stored verbas for that key joined with Verba for
    ''' their descriptions, and then switches the form from key entry to editing. Key fields are
    ''' locked, grids and settings fields are enabled, Grava is enabled, and focus goes to trgBases.
    ''' It is reached from cboSqCalculo_Leave and from the competence lookup.
    ''' </summary>
    Private Sub CarregaGrid()


        Dim locRSTVerbasInti As DAORecordset

        If Not VB6Methods.IsDate6(mskDtCompetencia.FormattedText) Then
            supSMsgBox("Data da Competência inválida.", vbExclamation)
            supVoltaCampo(mskDtCompetencia)
            Exit Sub
        End If

        If cboTpCalculo.ListIndex = -1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(cboTpCalculo)
            Exit Sub
        End If

        If cboSqCalculo.ListIndex = -1 Then
            supSMsgBox("Selecione a Sequência de Cálculo.", vbExclamation)
            supVoltaCampo(cboSqCalculo)
            Exit Sub
        End If

        ' Clears both arrays and sets locIndex to 0, so rows from a previously loaded key can't be
        ' merged into the new one by the next row change.
        ReDim locArrayVerbas(0)
        ReDim locArrayMostra(0)
        locIndex = 0

        glbSQL = "SELECT PORTAL_CONTRACHEQUE_PARAMETROS.*, Verba.dsVerba FROM PORTAL_CONTRACHEQUE_PARAMETROS, Verba"
        ' The mask holds MM/YYYY. Prefixing "01/" gives 01/MM/YYYY, which is reformatted to
        ' #MM/01/YYYY#. Competences are therefore stored and compared as the first day of the
        ' month.
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (tpCalculo = " & locTpCalculo
        ' The sequence is taken from the combo's visible text, converted by Val, and not from its
        ' ListIndex.
        glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
        glbSQL = glbSQL & " ) AND Verba.cdVerba = PORTAL_CONTRACHEQUE_PARAMETROS.cdVerba"
        glbSQL = glbSQL & " Order By PORTAL_CONTRACHEQUE_PARAMETROS.nrItem"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma, locRSTVerbasInti) Then Exit Sub

        If Not locRSTVerbasInti.EOF Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
        Else
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        End If

        Do While Not locRSTVerbasInti.EOF
            ' The array grows by one element per record, leaving element 0 empty. Records arrive
            ' ordered by nrItem, so the verbas of each base are contiguous after loading.
            ReDim Preserve locArrayVerbas(VB6ArrayMethods.UBound6(locArrayVerbas, 1) + 1)
            locArrayVerbas(VB6ArrayMethods.UBound6(locArrayVerbas, 1)).nrItem = CShort(locRSTVerbasInti.Item("nrItem").Value)
            locArrayVerbas(VB6ArrayMethods.UBound6(locArrayVerbas, 1)).cdVerba = CShort(locRSTVerbasInti.Item("cdVerba").Value)
            locArrayVerbas(VB6ArrayMethods.UBound6(locArrayVerbas, 1)).dsVerba = CStr(locRSTVerbasInti.Item("dsVerba").Value)
            locRSTVerbasInti.MoveNext()
        Loop

        locRSTVerbasInti.Close()

        trgBases.Enabled = True
        If supAmbienteDesktop() Then
            ' The grid's exit mode is only switched in the desktop environment. Limpa_form sets it
            ' back to Normal.
            CObj(trgBases).ExitMode = SUGridSelectionExitMode.Free
        End If
        trgBases.RowIndex = 1
        trgBases.Refresh(0)

        trgVerbas.Enabled = True
        ' Locking the key fields prevents the loaded verbas from being saved under a different
        ' competence, type or sequence. Limpa_form unlocks them.
        mskDtCompetencia.Enabled = False
        cboTpCalculo.Enabled = False
        lblTipoCalculo.Enabled = False
        cboSqCalculo.Enabled = False
        lblSequenciaHabilitacao.Enabled = False

        HabilitaParametrosOutros(True)
        CarregaParametrosContraccheque()

        sbbButtonBar.Buttons.Item("Grava").Enabled = True

        ' Tag "2" makes cmdNavegaTab_Enter return to the first tab and focus trgBases.
        cmdNavegaTab.Tag = "2"
        supVoltaCampo(trgBases)

    End Sub

    ''' <summary>
    ''' Copies the verbas whose nrItem equals locIndex into locArrayMostra, after an empty
    ''' placeholder. It then shows the base caption and sizes trgVerbas to match. It must run after
    ''' locIndex is set to the new base.
    ''' </summary>
    Private Sub MostraVerbas()

        Dim locIndex1 As Short

        ReDim locArrayMostra(0)

        For locIndex1 = 0 To VB6ArrayMethods.UBound6(locArrayVerbas, 1)
            If locArrayVerbas(locIndex1).nrItem = locIndex Then
                ReDim Preserve locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1) + 1)
                locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1)).nrItem = locArrayVerbas(locIndex1).nrItem
                locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1)).cdVerba = locArrayVerbas(locIndex1).cdVerba
                locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1)).dsVerba = locArrayVerbas(locIndex1).dsVerba
            End If
        Next

        ' locArrayBases(0) is Nothing, so with no base selected the concatenation yields ":"
        ' alone, and the next test turns that into an empty caption.
        lbldsBase.Caption = locArrayBases(locIndex) & ":"
        If lbldsBase.Caption = ":" Then
            lbldsBase.Caption = ""
        Else
            lbldsBase.Caption = locArrayBases(locIndex) & ":"
        End If

        ' Rows equals the upper bound because element 0 is not displayed. Grid row n reads
        ' locArrayMostra(n) in trgVerbas_Fetch.
        trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayMostra, 1)
        trgVerbas.RowIndex = 1
        trgVerbas.Refresh(0)
    End Sub


    ''' <summary>
    ''' Accepts a blank code as valid. Otherwise it looks the code up in TEXTO on glbDataBase, sets
    ''' the field description and returns True when found. A missing code shows a message, and a
    ''' failed query returns False without one.
    ''' </summary>
    Private Function ValidaMensagemAniversario(ByVal parValue As String) As Boolean
        ValidaMensagemAniversario = False

        Dim locRSTmsgAniversario As DAORecordset
        If Trim(parValue) = "" Then
            ValidaMensagemAniversario = True
            Exit Function
        End If

        glbSQL = "SELECT NmTexto FROM TEXTO WHERE CdTexto= " & Val(parValue)
        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma, locRSTmsgAniversario) Then Exit Function
        If Not locRSTmsgAniversario.EOF Then
            mskCdMensagemAniversario.Description = locRSTmsgAniversario.Item("NmTexto").Value
            ValidaMensagemAniversario = True
        Else
            ValidaMensagemAniversario = False
            supSMsgBox("Mensagem de Aniversário não cadastrada.", vbExclamation)
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Same rules as ValidaMensagemAniversario, but it reads mskCdMensagemGeral.Text directly
    ''' rather than the argument, so callers can't validate another value through it.
    ''' </summary>
    Private Function ValidaMensagemGeral(ByVal parValue As String) As Boolean
        ValidaMensagemGeral = False

        If Trim(mskCdMensagemGeral.Text) = "" Then
            ValidaMensagemGeral = True
            Exit Function
        End If

        Dim locRSTMsgGeral As DAORecordset

        glbSQL = "SELECT NmTexto FROM TEXTO WHERE CdTexto= " & Val(mskCdMensagemGeral.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma, locRSTMsgGeral) Then Exit Function

        If Not locRSTMsgGeral.EOF Then
            mskCdMensagemGeral.Description = locRSTMsgGeral.Item("NmTexto").Value
            ValidaMensagemGeral = True
        Else
            ValidaMensagemGeral = False
            supSMsgBox("Mensagem Geral não cadastrada.", vbExclamation)
            Exit Function
        End If

    End Function
    ''' <summary>
    ''' The sequence combo is the last key field, so leaving it triggers the load of the verbas for
    ''' the chosen competence, type and sequence.
    ''' </summary>
    Public Sub cboSqCalculo_Leave()

        Try

            If Not supValidaCampo(cboSqCalculo) Then Exit Sub

            CarregaGrid()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Resolves the calculation type code and then refills the sequence combo for that type and the
    ''' competence month. The sequence list depends on both values.
    ''' </summary>
    Public Sub cboTpCalculo_Leave()

        Try

            If cboTpCalculo.ListIndex = -1 Then
                ' When nothing is chosen, the third entry of the list is selected so that a type
                ' code can always be resolved.
                cboTpCalculo.ListIndex = 2
            End If

            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, VB6Methods.Format6(mskDtCompetencia.FormattedText, "mm/yyyy", 0, 0))

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Focus rotation between the two tabs, driven by cmdNavegaTab.Tag. Tag "0" is set when
    ''' trgVerbas gets focus and moves to tab 1 and the level field. Tag "1" is set when the level
    ''' field gets focus and moves back to tab 0 and trgVerbas. Tag "2" is set after loading or
    ''' clearing and returns to tab 0 and trgBases.
    ''' </summary>
    Public Sub cmdNavegaTab_Enter()

        Try

            If cmdNavegaTab.Tag = "0" Then

                TrocaTab(tabParametros, 1)

                supVoltaCampo(mskCdNivel)

            ElseIf cmdNavegaTab.Tag = "1" Then

                TrocaTab(tabParametros, 0)

                supVoltaCampo(trgVerbas)

            ElseIf cmdNavegaTab.Tag = "2" Then

                TrocaTab(tabParametros, 0)

                supVoltaCampo(trgBases)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the TEXTO lookup starting from the current code. supRetiraRetorno is read twice: the
    ''' first value taken is the code and the second the description, so the order of these two
    ''' lines matters. The simulated TAB moves focus off the field so its Leave validation runs.
    ''' </summary>
    Public Sub mskCdMensagemAniversario_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbParametro = Val(mskCdMensagemAniversario.Text)

            ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then
                mskCdMensagemAniversario.Text = supRetiraRetorno()
                mskCdMensagemAniversario.Description = supRetiraRetorno()
                supVoltaCampo(mskCdMensagemAniversario)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdMensagemAniversario)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After the generic field check, an unknown message code sends the user back to the settings
    ''' tab with focus on the field.
    ''' </summary>
    Public Sub mskCdMensagemAniversario_Leave()

        Try

            If Not supValidaCampo(mskCdMensagemAniversario) Then Exit Sub

            If Not ValidaMensagemAniversario(mskCdMensagemAniversario.Text) Then
                TrocaTab(tabParametros, 1)
                supVoltaCampo(mskCdMensagemAniversario)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow as the birthday message field: code first, then description from the
    ''' returned values, then TAB to trigger validation.
    ''' </summary>
    Public Sub mskCdMensagemGeral_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbParametro = Val(mskCdMensagemGeral.Text)

            ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then
                mskCdMensagemGeral.Text = supRetiraRetorno()
                mskCdMensagemGeral.Description = supRetiraRetorno()
                supVoltaCampo(mskCdMensagemGeral)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdMensagemGeral)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors mskCdMensagemAniversario_Leave for the general message.
    ''' </summary>
    Public Sub mskCdMensagemGeral_Leave()

        Try

            If Not supValidaCampo(mskCdMensagemGeral) Then Exit Sub

            If Not ValidaMensagemGeral(mskCdMensagemGeral.Text) Then
                TrocaTab(tabParametros, 1)
                supVoltaCampo(mskCdMensagemGeral)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup for the pay-slip model, using the same two-value return order (code, then
    ''' description) as the message lookups.
    ''' </summary>
    Public Sub mskCdModeloContracheque_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbParametro = Val(mskCdModeloContracheque.Text)

            ConsultaTabela("ModeloContracheque", "")

            If glbItemSelect <> "" Then
                mskCdModeloContracheque.Text = supRetiraRetorno()
                mskCdModeloContracheque.Description = supRetiraRetorno()
                supVoltaCampo(mskCdModeloContracheque)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdModeloContracheque)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A non-blank code is checked against PORTAL_CONTRACHEQUE_MODELOS and fills the description. A
    ''' blank code is passed to supCampoPreenchido, and if that fails, focus returns to the field on
    ''' tab 1.
    ''' </summary>
    Public Sub mskCdModeloContracheque_Leave()

        Dim locRsModelo As DAORecordset

        Try

            If Not supValidaCampo(mskCdModeloContracheque) Then Exit Sub

            If Trim(mskCdModeloContracheque.Text) <> "" Then

                glbSQL = "SELECT * FROM PORTAL_CONTRACHEQUE_MODELOS Where CD_MODELO_CONTRACHEQUE = " & Val(mskCdModeloContracheque.Text)
                glbSQL = glbSQL & " ORDER BY CD_MODELO_CONTRACHEQUE"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma, locRsModelo) Then Exit Sub

                If Not locRsModelo.EOF Then
                    mskCdModeloContracheque.Description = locRsModelo.Item("DS_MODELO_CONTRACHEQUE").Value
                Else
                    supSMsgBox("Modelo não cadastrado.", vbExclamation)
                    TrocaTab(tabParametros, 1)
                    supVoltaCampo(mskCdModeloContracheque)
                    Exit Sub
                End If
            Else
                If Not supCampoPreenchido(mskCdModeloContracheque) Then
                    TrocaTab(tabParametros, 1)
                    supVoltaCampo(mskCdModeloContracheque)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The lookup is seeded with the main organogram code rather than the field value. Only the
    ''' level code comes back, so glbItemSelect is used directly without supRetiraRetorno.
    ''' </summary>
    Public Sub mskcdnivel_ButtonClick()


        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbParametro = Val(glbcdOrganogramaPrincipal)

            ConsultaTabela("Nivel", "")

            If glbItemSelect <> "" Then
                mskCdNivel.Text = glbItemSelect
                supVoltaCampo(mskCdNivel)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdNivel)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub
    Public Sub mskCdNivel_Enter()


        Try

            ' Marks that the next cmdNavegaTab focus should go back to the first tab and
            ' trgVerbas.
            cmdNavegaTab.Tag = "1"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A filled level gets its description through LeNivel. A blank level that supCampoPreenchido
    ''' rejects sends focus back to the field on tab 1.
    ''' </summary>
    Public Sub mskcdNivel_Leave()

        Try

            If Not supValidaCampo(mskCdNivel) Then Exit Sub

            If Trim(mskCdNivel.Text) <> "" Then
                If supCampoPreenchido(mskCdNivel) Then
                    LeNivel()
                End If
            Else
                If Not supCampoPreenchido(mskCdNivel) Then
                    TrocaTab(tabParametros, 1)
                    supVoltaCampo(mskCdNivel)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Offers every stored competence, type and sequence combination through the generic lookup,
    ''' which is configured through the glb* globals set below. The four returned values are
    ''' consumed in order: competence, type code, type description (used to find the type combo
    ''' entry), then sequence. The sequence combo is refilled before the sequence is selected,
    ''' because its list depends on the type and month. Afterwards the grid is loaded directly.
    ''' </summary>
    Public Sub mskDtCompetencia_ButtonClick()


        Try

            glbTituloConsulta = "Verbas do Contracheque Web"
            glbNomeTabela = "PORTAL_CONTRACHEQUE_PARAMETROS"
            glbCampo = "@dtCompetencia tpCalculo dsTipoCalculo sqHabilitacao"
            glbNomeColunas = "[Competência] [Tipo de Cálculo] [Descrição] [Sequência]"
            glbTamanhoColunas = "14 15 20 4"
            glbRetorno = "dtCompetencia tpCalculo dsTipoCalculo sqHabilitacao"

            ' convert style 103 renders the date as dd/mm/yyyy; the rightmost 7 characters keep
            ' mm/yyyy, matching the competence mask.
            glbSQL = "SELECT distinct right(convert(VARCHAR(10), dtCompetencia, 103), 7) as dtCompetencia, tpCalculo, dsTipoCalculo, sqHabilitacao"
            glbSQL = glbSQL & " FROM PORTAL_CONTRACHEQUE_PARAMETROS, TipoCalculo"
            glbSQL = glbSQL & " Where PORTAL_CONTRACHEQUE_PARAMETROS.tpCalculo = TipoCalculo.cdTipoCalculo"
            glbSQL = glbSQL & " ORDER BY dtCompetencia, tpCalculo, sqHabilitacao"

            ' Platform 1 passes the database by name; any other platform passes the ODBC connect
            ' string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskDtCompetencia.Text = VB6Methods.Format6(supRetiraRetorno(), "mmyyyy", 0, 0)
                locTpCalculo = CShort(supRetiraRetorno())
                cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, supRetiraRetorno())
                cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, VB6Methods.Format6(mskDtCompetencia.FormattedText, "mm/yyyy", 0, 0))
                cboSqCalculo.ListIndex = Procura_listindex(cboSqCalculo, supRetiraRetorno())
                ' Cleared so the consumed selection isn't mistaken for a new pick by later code
                ' that tests glbItemSelect.
                glbItemSelect = VB6VariantMethods.Null6

                CarregaGrid()

            Else
                supVoltaCampo(mskDtCompetencia)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtCompetencia_Enter()


        Try

            ' An empty competence defaults to the month of glbDtRef.
            If mskDtCompetencia.Text = "" Then
                mskDtCompetencia.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Rejects unfilled, malformed or too early competences. When the field is unfilled and the
    ''' settings tab is showing, the user is brought back to the first tab.
    ''' </summary>
    Public Sub mskDtCompetencia_Leave()


        Try

            If Not supValidaCampo(mskDtCompetencia) Then Exit Sub

            If Not supCampoPreenchido(mskDtCompetencia) Then

                If tabParametros.Tab = 1 Then
                    TrocaTab(tabParametros, 0)
                    supVoltaCampo(mskDtCompetencia)
                End If

                Exit Sub
            End If

            If Not supValidaCampo(mskDtCompetencia) Then Exit Sub

            If mskDtCompetencia.Text <> "" Then

                If Not VB6Methods.IsDate6("01/" & mskDtCompetencia.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDtCompetencia.FormattedText & ".", vbExclamation)
                    supVoltaCampo(mskDtCompetencia)
                    Exit Sub
                End If

            End If

            ' FormattedText is MM/YYYY, so characters 4 to 7 are the year. For example "07/1700"
            ' yields 1700, which is below the 1753 lower bound and is refused.
            If CDbl(Mid(mskDtCompetencia.FormattedText, 4, 4)) < 1753 Then
                supSMsgBox("Competência não pode ser menor que 01/1753 (" & mskDtCompetencia.FormattedText & ").", vbInformation)
                supVoltaCampo(mskDtCompetencia)
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the stored verbas for the current competence, type and sequence after date
    ''' validation, confirmation and an authorization check. In the same transaction it blanks the
    ''' company settings columns, logging each step. Whether a statement fails or everything
    ''' commits, the form is cleared at LimpaTela.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo TrataErro

        If Not supCampoPreenchido(mskDtCompetencia) Then Exit Sub

        If mskDtCompetencia.Text <> "" Then

            If Not VB6Methods.IsDate6("01/" & mskDtCompetencia.FormattedText) Then
                supSMsgBox("Data inválida " & mskDtCompetencia.FormattedText & ".", vbExclamation)
                supVoltaCampo(mskDtCompetencia)
                Exit Sub
            ElseIf CDbl(Mid(mskDtCompetencia.FormattedText, 4, 4)) < 1753 Then
                supSMsgBox("Competência não pode ser menor que 01/1753 (" & mskDtCompetencia.FormattedText & ").", vbInformation)
                supVoltaCampo(mskDtCompetencia)
                Exit Sub
            End If
        End If

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        On Error GoTo TrataErro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

        supBeginTrans()

        glbSQL = "DELETE * FROM PORTAL_CONTRACHEQUE_PARAMETROS "
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_EXECUTE, glbPlataforma) Then
            supRollback()
            GoTo LimpaTela
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "EXC Parâmetros ContraCheque intranet, competência: " & mskDtCompetencia.FormattedText)

        ' The UPDATE has no WHERE clause, so it blanks these columns in every row of
        ' PORTAL_PARAMETROS_EMPRESA, independently of which competence was deleted.
        glbSQL = "UPDATE PORTAL_PARAMETROS_EMPRESA SET "
        glbSQL = glbSQL & " NR_NIVEL_LOTACAO = NULL"
        glbSQL = glbSQL & ", NR_NIVEL_LOTACAO_BYTES = NULL"
        glbSQL = glbSQL & ", CD_MODELO_CONTRACHEQUE = NULL"
        glbSQL = glbSQL & ", CD_MENSAGEM_GERAL = NULL"
        glbSQL = glbSQL & ", CD_MENSAGEM_ANIVERSARIO = NULL"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_EXECUTE, glbPlataforma) Then
            supRollback()
            GoTo LimpaTela
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "EXC Portal Parâmetros ContraCheque: " & glbTpInscricao & " Nr. Inscrição: " & glbNrInscricao & " Empresa: " & CStr(glbCdEmpresa))

        supCommitTrans()

LimpaTela:
        supLimpaForm(Form)

        Exit Sub

' A supVerificaErro result of 1 retries the statement that raised the error, and 2 clears the
' form. Any other result leaves the routine without further action.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Saves the loaded key. It validates the message codes, merges the edits of the visible base,
    ''' and checks the date and authorization. Inside one transaction it then replaces all verba
    ''' rows of the key, validates the required level and model, and inserts or updates the company
    ''' settings. Finaliza clears the form both after a commit and after a rolled-back statement.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locRstParametro As DAORecordset
        Dim locIndex1 As Short
        Dim locIndex2 As Short

        On Error GoTo TrataErro

        If Not supCampoPreenchido(mskDtCompetencia) Then Exit Sub

        If Not ValidaMensagemAniversario(mskCdMensagemAniversario.Text) Then
            TrocaTab(tabParametros, 1)
            supVoltaCampo(mskCdMensagemAniversario)
            Exit Sub
        End If

        If Not ValidaMensagemGeral(mskCdMensagemGeral.Text) Then
            TrocaTab(tabParametros, 1)
            supVoltaCampo(mskCdMensagemGeral)
            Exit Sub
        End If

        ' This must run before the insert loop. Otherwise the rows of the base currently on screen
        ' would exist only in locArrayMostra and would not be written.
        AtualizaArrayVerbas()

        ' Re-reading the grid row and refreshing the display keeps locIndex and locArrayMostra
        ' consistent with the merged list.
        locIndex = trgBases.RowIndex

        MostraVerbas()

        If mskDtCompetencia.Text <> "" Then

            If Not VB6Methods.IsDate6("01/" & mskDtCompetencia.FormattedText) Then
                supSMsgBox("Data inválida " & mskDtCompetencia.FormattedText & ".", vbExclamation)
                supVoltaCampo(mskDtCompetencia)
                Exit Sub
            ElseIf CDbl(Mid(mskDtCompetencia.FormattedText, 4, 4)) < 1753 Then
                supSMsgBox("Competência não pode ser menor que 01/1753 (" & mskDtCompetencia.FormattedText & ").", vbInformation)
                supVoltaCampo(mskDtCompetencia)
                Exit Sub
            End If

        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        supBeginTrans()

        ' Replacing rather than updating: every row of the key is removed first, and then the
        ' current list is inserted, so deleted grid rows disappear from the table.
        glbSQL = "DELETE * FROM PORTAL_CONTRACHEQUE_PARAMETROS "
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_EXECUTE, glbPlataforma) Then
            supRollback()
            GoTo TrataErro
        End If

        For locIndex1 = 1 To VB6ArrayMethods.UBound6(locArrayVerbas, 1)

            ' Entries with code 0, for instance lines cleared to zero in the grid, are not stored.
            If Val(locArrayVerbas(locIndex1).cdVerba) > 0 Then
                glbSQL = "INSERT INTO PORTAL_CONTRACHEQUE_PARAMETROS (dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba) VALUES ("
                glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & Val(locTpCalculo)
                glbSQL = glbSQL & ", " & Val(cboSqCalculo.Text)
                ' nrItem is stored so that CarregaGrid can regroup the verbas under the same base
                ' rows on the next load.
                glbSQL = glbSQL & ", " & locArrayVerbas(locIndex1).nrItem
                glbSQL = glbSQL & ", " & locArrayVerbas(locIndex1).cdVerba
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_EXECUTE, glbPlataforma) Then
                    supRollback()
                    GoTo Finaliza
                End If
            End If
        Next

        supLogAtualizacao(sbbButtonBar.Menu, "INC Portal Parâmetros ContraCheque Verbas: " & mskDtCompetencia.FormattedText & " TipoCalculo:" & locTpCalculo & " Sq. Calculo:" & cboSqCalculo.Text)

        ' Whether this settings query returns any row decides between the INSERT and UPDATE
        ' branches below.
        glbSQL = "SELECT NR_NIVEL_LOTACAO FROM PORTAL_PARAMETROS_EMPRESA"

        funCreateRecordsetEx(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma, locRstParametro)

        If Trim(mskCdNivel.Text) = "" Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supRollback()
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            TrocaTab(tabParametros, 1)
            supVoltaCampo(mskCdNivel)
            Exit Sub
        End If

        If Trim(mskCdNivel.Description) = "" Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            TrocaTab(tabParametros, 1)
            supVoltaCampo(mskCdNivel)
            Exit Sub
        End If

        ' Converts the level number into a character count of the organogram mask. See
        ' BuscarNroBytesNivelMascara.
        locIndex2 = BuscarNroBytesNivelMascara(mskCdNivel.Text)

        If Trim(mskCdModeloContracheque.Text) = "" Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            TrocaTab(tabParametros, 1)
            supVoltaCampo(mskCdModeloContracheque)
            Exit Sub
        End If

        If Trim(mskCdModeloContracheque.Description) = "" Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            TrocaTab(tabParametros, 1)
            supVoltaCampo(mskCdModeloContracheque)
            Exit Sub
        End If


        ' No settings row exists yet. Blank message codes are written as null, while the level,
        ' its byte count and the model are always given.
        If locRstParametro.EOF Then 'INSERT
            glbSQL = "INSERT INTO PORTAL_PARAMETROS_EMPRESA (NR_NIVEL_LOTACAO, NR_NIVEL_LOTACAO_BYTES,CD_MENSAGEM_GERAL,CD_MENSAGEM_ANIVERSARIO, "
            glbSQL = glbSQL & "CD_MODELO_CONTRACHEQUE) VALUES ("
            glbSQL = glbSQL & Val(mskCdNivel.Text)
            glbSQL = glbSQL & ", " & locIndex2

            If mskCdMensagemGeral.Text <> "" Then
                glbSQL = glbSQL & ", " & Val(mskCdMensagemGeral.Text)
            Else
                glbSQL = glbSQL & ", null"
            End If

            If mskCdMensagemAniversario.Text <> "" Then
                glbSQL = glbSQL & ", " & Val(mskCdMensagemAniversario.Text)
            Else
                glbSQL = glbSQL & ", null"
            End If

            glbSQL = glbSQL & ", " & Val(mskCdModeloContracheque.Text)
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_EXECUTE, glbPlataforma) Then
                supRollback()
                GoTo Finaliza
            End If

            If Not supLogAtualizacao(sbbButtonBar.Menu, "INC Portal Parâmetros ContraCheque: " & glbTpInscricao & " Nr. Inscrição: " & glbNrInscricao & " Empresa: " & CStr(glbCdEmpresa)) Then
            End If
        Else
            ' Like the clearing in sbbButtonBar_Exclui, this UPDATE has no WHERE clause and so
            ' applies to every row of the settings table.
            glbSQL = "UPDATE PORTAL_PARAMETROS_EMPRESA SET "
            glbSQL = glbSQL & " NR_NIVEL_LOTACAO = " & Val(mskCdNivel.Text)
            glbSQL = glbSQL & ", NR_NIVEL_LOTACAO_BYTES = " & locIndex2
            glbSQL = glbSQL & ", CD_MODELO_CONTRACHEQUE = " & Val(mskCdModeloContracheque.Text)

            If mskCdMensagemGeral.Text <> "" Then
                glbSQL = glbSQL & ", CD_MENSAGEM_GERAL = " & Val(mskCdMensagemGeral.Text)
            Else
                glbSQL = glbSQL & ", CD_MENSAGEM_GERAL = NULL"
            End If

            If mskCdMensagemAniversario.Text <> "" Then
                glbSQL = glbSQL & ", CD_MENSAGEM_ANIVERSARIO = " & Val(mskCdMensagemAniversario.Text)
            Else
                glbSQL = glbSQL & ", CD_MENSAGEM_ANIVERSARIO = NULL"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_EXECUTE, glbPlataforma) Then
                supRollback()
                GoTo Finaliza
            End If

            supLogAtualizacao(sbbButtonBar.Menu, "ALT Portal Parâmetros ContraCheque: " & glbTpInscricao & " Nr. Inscrição: " & glbNrInscricao & " Empresa: " & CStr(glbCdEmpresa))
        End If

        supCommitTrans()

        supSMsgBox("Parâmetros do Contracheque gravados com sucesso.", vbInformation)

Finaliza:
        Limpa_form()

        TrocaTab(tabParametros, 0)


        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
' Rolls back before asking supVerificaErro what to do. A result of 1 then resumes the failing
' statement after that rollback, and 2 clears the form.
TrataErro:
        supRollback()
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' Returns the form to key entry: both action buttons disabled, fields reset by Limpa_form, and
    ''' focus on the competence.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()


        Try


            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            Limpa_form()

            cmdNavegaTab.Tag = "2"
            Call TrocaTab(tabParametros, 0)


            supVoltaCampo(mskDtCompetencia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_KeyPress(ByRef KeyAscii As Short)


        Try

            'Se o usuário pressionar a tecla Esc, o form será fechado
            If KeyAscii = 27 Then
                supFechaForm()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form for key entry. The competence defaults to the latest stored one, the type
    ''' combo is filled with its default entry, and the sequence combo is filled for glbDtRef. The
    ''' eight base captions are set, and the grids and settings fields are disabled until
    ''' CarregaGrid runs.
    ''' </summary>
    Public Sub Form_Load()


        Dim locSequenciaVerbaTabela As Short

        Try

            ajustaPropriedadesPadrao(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            mskDtCompetencia.Text = BuscaUltimaDataCadastrada()
            ' The Carregar helper receives locTpCalculo and locSequenciaVerbaTabela, and the next
            ' line uses the latter as the type combo's selected index.
            cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locSequenciaVerbaTabela, False)
            cboTpCalculo.ListIndex = locSequenciaVerbaTabela

            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, glbDtRef)
            ReDim locArrayMostra(0)

            ' The caption index is the trgBases row and the nrItem stored with each verba, so
            ' reordering these lines would move saved verbas under different totals.
            locArrayBases(1) = "Total de Rendimentos"
            locArrayBases(2) = "Total de Descontos"
            locArrayBases(3) = "Valor Líquido"
            locArrayBases(4) = "Salário Base"
            locArrayBases(5) = "Salário de Contribuição do INSS"
            locArrayBases(6) = "Base de Cálculo do FGTS"
            locArrayBases(7) = "FGTS do Mês"
            locArrayBases(8) = "Base de Cálculo do IRRF"

            ' UBound6 of locArrayBases is 8, giving one grid row per base caption.
            trgBases.Rows = VB6ArrayMethods.UBound6(locArrayBases, 1)
            trgBases.Refresh(0)

            ReDim locArrayVerbas(0)
            trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayVerbas, 1)
            trgVerbas.Refresh(0)

            trgBases.Enabled = False
            trgVerbas.Enabled = False
            HabilitaParametrosOutros(False)

            supVoltaCampo(mskDtCompetencia)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the state after Form_Load. Key fields are unlocked and defaulted again, the verba
    ''' list and grid are emptied, no base is selected, and the settings fields are cleared and
    ''' disabled.
    ''' </summary>
    Private Sub Limpa_form()

        Dim locSequenciaVerbaTabela As Short

        Try


            Call TrocaTab(tabParametros, 0)

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            mskDtCompetencia.Text = BuscaUltimaDataCadastrada()

            cboTpCalculo.ListIndex = -1
            cboSqCalculo.ListIndex = -1

            ReDim locArrayVerbas(0)
            trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayVerbas, 1)
            trgVerbas.Refresh(0)


            ' With locIndex at 0, AtualizaArrayVerbas does nothing and MostraVerbas shows no
            ' caption until a base is picked again.
            locIndex = 0

            trgBases.RowIndex = 0
            If supAmbienteDesktop() Then
                CObj(trgBases).ExitMode = SUGridSelectionExitMode.Normal
            End If
            trgBases.Refresh(0)

            mskDtCompetencia.Enabled = True
            cboTpCalculo.Enabled = True
            lblTipoCalculo.Enabled = True
            cboSqCalculo.Enabled = True
            lblSequenciaHabilitacao.Enabled = True
            trgBases.Enabled = False
            trgVerbas.Enabled = False

            lbldsBase.Caption = ""

            cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locSequenciaVerbaTabela, False)
            cboTpCalculo.ListIndex = locSequenciaVerbaTabela

            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, glbDtRef)

            mskCdNivel.Clear()
            mskCdNivel.Description = ""
            mskCdModeloContracheque.Clear()
            mskCdMensagemAniversario.Clear()
            mskCdMensagemGeral.Clear()

            HabilitaParametrosOutros(False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Grid rows start at 1, so Row indexes locArrayBases directly and only column 1 holds text.
    ''' </summary>
    Public Sub trgBases_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgBases.Fetch

        Try

            Select Case Col

                Case 1
                    Value = Trim(CStr(locArrayBases(Row)))

            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The order is required. AtualizaArrayVerbas runs while locIndex still names the base being
    ''' left, so its edits are kept. If locIndex were updated first, the stored rows of the newly
    ''' selected base would be dropped and replaced by the rows still on screen.
    ''' </summary>
    Public Sub trgBases_RowChange() Handles trgBases.RowChange

        Try

            AtualizaArrayVerbas()

            locIndex = trgBases.RowIndex

            MostraVerbas()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVerbas_CellChange()


        Try

            supTGCellChange(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Verba lookup for the current cell. Only cdVerba is returned; supTGItemSelect places it in
    ''' the grid, and the TAB then makes trgVerbas_CellValidate fill the description and stamp the
    ''' row.
    ''' </summary>
    Public Sub trgVerbas_ButtonClick()

        Try

            glbTituloConsulta = "Verbas"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"

            glbSQL = "SELECT Verba.cdVerba,dsVerba FROM Verba"
            glbSQL = glbSQL & " ORDER BY dsVerba"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                supTGItemSelect(trgVerbas)
                modRotinas.SendKeys("{TAB}", False) 'Fazer com que o sistema saia do ponto onde foi digitado o item.
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the current grid row from locArrayMostra by shifting the later rows left and
    ''' shrinking the array by one. Example: with rows 1 to 4 and row 2 current, rows 3 and 4 move
    ''' to 2 and 3, and the array ends at index 3. The position comes from trgVerbas.RowIndex, not
    ''' from the Row argument.
    ''' </summary>
    Public Sub trgVerbas_RowDelete(ByVal Row As Integer)
        Dim locIndex1 As Short

        Try

            If trgVerbas.RowIndex > 0 Then
                For locIndex1 = trgVerbas.RowIndex + 1 To trgVerbas.Rows
                    locArrayMostra(locIndex1 - 1) = locArrayMostra(locIndex1)
                Next
                ReDim Preserve locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1) - 1)
                trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayMostra, 1)
                trgVerbas.Refresh(0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row indexes locArrayMostra directly: column 1 shows the code and column 2 the description.
    ''' </summary>
    Public Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVerbas.Fetch


        Try
            Select Case Col
                Case 1
                    Value = Trim(CStr(locArrayMostra(Row).cdVerba))
                Case 2
                    Value = Trim(locArrayMostra(Row).dsVerba)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVerbas_Enter()


        Try

            supTGGotFocus(trgVerbas)

            ' Marks that the next cmdNavegaTab focus should switch to the settings tab.
            cmdNavegaTab.Tag = "0"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends an empty entry at the end, whatever the Row argument is. It has nrItem 0 and cdVerba
    ''' 0 until CellValidate fills it, so AtualizaArrayVerbas ignores it until then.
    ''' </summary>
    Public Sub trgVerbas_RowInsert(ByVal Row As Integer)

        Try

            ReDim Preserve locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1) + 1)

            trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayMostra, 1)

            trgVerbas.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates a typed verba code in column 1. A code already used on another row of the same
    ''' base is refused, and a nonzero code must exist in Verba, whose description is then stored. A
    ''' code of 0 clears the description. The row is then stamped with the current base and the
    ''' code.
    ''' </summary>
    Public Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate


        Dim locIndex1 As Short

        Try

            If Not supValidaCampo(trgVerbas) Then Exit Sub

            Select Case Col
                Case 1 'verba
                    If Trim(Value) <> "" Then
                        For locIndex1 = 1 To VB6ArrayMethods.UBound6(locArrayMostra, 1)
                            ' The row being edited is skipped, so confirming its own code again is
                            ' not reported as a duplicate. Only the current base is checked; the
                            ' same verba may appear under other bases.
                            If locIndex1 <> Row AndAlso locArrayMostra(locIndex1).cdVerba = CDbl(Value) Then
                                supSMsgBox("Verba já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        If CShort(Value) <> 0 Then
                            glbSQL = "Select dsVerba from Verba"
                            glbSQL = glbSQL & " where Verba.cdVerba = " & CShort(Value)

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma) Then Exit Sub

                            If Not glbSnapShot.EOF Then
                                locArrayMostra(Row).dsVerba = glbSnapShot.Item("dsVerba").Value
                                glbSnapShot.Close()
                            Else
                                glbSnapShot.Close()
                                supSMsgBox("Verba não cadastrada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                        Else
                            locArrayMostra(Row).dsVerba = ""
                        End If

                    End If

                    ' Stamping nrItem with locIndex is what marks this row as belonging to the
                    ' displayed base, so AtualizaArrayVerbas keeps it.
                    locArrayMostra(Row).nrItem = locIndex

                    locArrayMostra(Row).cdVerba = CShort(Value)

            End Select

            trgVerbas.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills mskCdNivel.Description from the main organogram. For a code of 0 or less, all its
    ''' level descriptions are joined with "/" (levels A, B and C give "A/B/C"). Otherwise the
    ''' description of that single level is used, and a missing level sends focus back to the field
    ''' on tab 1. The local locIndex hides the field of the same name, so calling this routine
    ''' doesn't change the selected base.
    ''' </summary>
    Private Sub LeNivel()

        Dim locRST As DAORecordset
        Dim locRSTOrganograma As DAORecordset
        Dim locIndex As Short, locTamMscNivel As Short

        Dim locdsNiveis As String

        locdsNiveis = ""

        If mskCdNivel.Text <> "" Then

            If Val(mskCdNivel.Text) <= 0 Then
                'Localiza todos os niveis relacionados ao organograma principal.
                glbSQL = "Select * from Nivel where cdOrganograma = " & Val(glbcdOrganogramaPrincipal)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma, locRST) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                mskCdNivel.Description = ""

                If Not locRST.EOF Then
                    ' RecordCount of a DAO recordset is only reliable after moving to the last
                    ' record, hence MoveLast followed by MoveFirst before the counted loop.
                    locRST.MoveLast(0)
                    locRST.MoveFirst()
                    For locIndex = 1 To locRST.RecordCount
                        If locIndex <> 1 Then
                            mskCdNivel.Description = mskCdNivel.Description & "/"
                        End If
                        mskCdNivel.Description = mskCdNivel.Description & Trim(locRST.Item("dsNivel").Value)
                        locRST.MoveNext()
                    Next

                End If

                locRST.Close()

            Else
                glbSQL = "SELECT DsNivel FROM Nivel WHERE CdOrganograma = " & Val(glbcdOrganogramaPrincipal) & " AND CdNivel = " & Val(mskCdNivel.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma, locRST) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                mskCdNivel.Description = ""

                If Not locRST.EOF Then
                    mskCdNivel.Description = mskCdNivel.Description & locRST.Item("dsNivel").Value
                Else
                    supSMsgBox("Nível não cadastrado.", vbExclamation)
                    TrocaTab(tabParametros, 1)
                    supVoltaCampo(mskCdNivel)
                End If

                locRST.Close()
                locRST = Nothing

            End If
        End If

    End Sub

    ''' <summary>
    ''' Counts the non-dot characters of the organogram mask up to and including the segment that
    ''' ends at the parNivel-th dot. Example: mask "99.999.99" with parNivel 2 counts 2, passes the
    ''' first dot, counts 3 more and stops at the second dot, returning 5. parNivel 1 returns 2. A
    ''' level beyond the number of dots counts the whole mask (7). The result is 0 when no
    ''' organogram row is found, and also 0 if the query fails.
    ''' </summary>
    Private Function BuscarNroBytesNivelMascara(ByVal parNivel As Object) As Short

        Dim locNroBytes As Short
        Dim locIndex As Short
        Dim locIndex2 As Short

        BuscarNroBytesNivelMascara = 0

        glbSQL = "Select * from Organograma where cdOrganograma = " & Val(glbcdOrganogramaPrincipal)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_ACTION_SELECT, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            locNroBytes = 0
            For locIndex = 1 To VB6Methods.Len6(CStr(glbSnapShot.Item("dsMascara").Value))
                If Mid(glbSnapShot.Item("dsMascara").Value, locIndex, 1) = "." Then
                    locIndex2 = locIndex2 + 1
                Else
                    locNroBytes = locNroBytes + 1
                End If
                ' locIndex2 counts dots seen so far. parNivel is an Object, so with Option Strict
                ' Off a text value such as "2" is converted for this comparison.
                If locIndex2 >= parNivel Then
                    Exit For
                End If
            Next
            BuscarNroBytesNivelMascara = locNroBytes
        Else
            BuscarNroBytesNivelMascara = 0
        End If
        glbSnapShot.Close()


    End Function

    Public Sub tabParametros_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try

            ' Tab changes are vetoed whenever ValidaTab rejects the current tab's fields.
            If Not ValidaTab(Me.Form, tabParametros) Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
