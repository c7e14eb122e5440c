' Two ITriggerTCE implementations. The first adds a frame with two pick-only combo boxes to a host
' form at runtime. It fills them from TCES_FUNDO_PREVIDENCIA for the fund whose code is in the
' container field cdFundoPrevidencia, and on save inserts, updates or deletes that row. Both
' combos carry their database codes in ItemData, with a blank entry at code 0. Init must run
' before Ler, Gravar or LimparForm, because those use the controls it creates. The second class
' answers ITriggerTCE with fixed values and adds one real check, VerificaIntegridade, which looks
' for a verba in two optional tables.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Each combo's stored code is read from ItemData at the selected ListIndex, never from the visible
''' text. The blank entry (code 0) means no row should exist for the fund.
''' </summary>
Friend Class clsTriggerTCEESFundoPrev
    Implements ITriggerTCE

    ''' <summary>
    ''' Returned unchanged by HeightCamposTCE to the host form.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400

    ''' <summary>
    ''' Declared WithEvents so the KeyPress handlers below attach when Init assigns the controls;
    ''' until then these fields are Nothing.
    ''' </summary>
    Private WithEvents fraInfoTCE As VB6Frame
    Private WithEvents lblTipoTCE As VB6Label
    Private WithEvents cboTipoFundo As VB6ComboBox

    Private WithEvents lblSubmetidoTetoRGPSTCE As VB6Label
    Private WithEvents cboSubmetidoTetoRGPSTCE As VB6ComboBox

    ''' <summary>
    ''' Holds the form passed to Init.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form

    Private Function Critica(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return (True)
    End Function

    Public Sub Evento(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    Private Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init

        FORM_ME = parForm

        ' Passing Nothing as the container places the frame on the form itself. The child controls
        ' below pass fraInfoTCE, so their Top and Left are measured inside the frame.
        fraInfoTCE = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCE", Nothing)

        With fraInfoTCE
            .Visible = True
            .Enabled = True
            .Caption = "Informações para o TCE"
            .Top = 1455
            .Left = 5290
            .Width = 3850
            .Height = 1235

            lblTipoTCE = parForm.Controls6.Add("VB.Label", "lblTipoTCE", fraInfoTCE)
            With lblTipoTCE
                .Caption = "Tipo:"
                .Alignment = VBRUN.AlignmentConstants.vbRightJustify
                .Top = 450
                .Left = 100
                .Width = 460
                .Height = 240
                .Visible = True
            End With

            ' Codes 1 to 3 go to CD_TIPO_FUNDO; the blank entry, code 0, makes Gravar delete the
            ' row.
            cboTipoFundo = parForm.Controls6.Add("VB.ComboBox", "cboTipoFundo", fraInfoTCE)
            With cboTipoFundo
                .Appearance = VB6AppearanceConstants.vbAppearFlat
                .Top = 375
                .Left = 780
                .Width = 2460
                .Enabled = True
                .Visible = True
                .TabStop = True
                .TabIndex = 4
                .AddItem("", -1)
                ' NewIndex is the position of the item just added, so each code attaches to the
                ' text added on the line before it.
                .ItemData(.NewIndex) = 0
                .AddItem("Sem Segregação", -1)
                .ItemData(.NewIndex) = 1
                .AddItem("Fundo Financeiro", -1)
                .ItemData(.NewIndex) = 2
                .AddItem("Fundo Previdenciário", -1)
                .ItemData(.NewIndex) = 3
            End With

            lblSubmetidoTetoRGPSTCE = parForm.Controls6.Add("VB.Label", "lblSubmetidoTetoRGPSTCE", fraInfoTCE)
            With lblSubmetidoTetoRGPSTCE
                .Caption = "Submetido Teto RGPS:"
                .Alignment = VBRUN.AlignmentConstants.vbLeftJustify
                .Top = 850
                .Left = 100
                .Width = 1800
                .Height = 240
                .Visible = True
            End With

            ' Codes 1 to 3 go to CD_SUBMETIDOTETORGPS; the blank entry behaves as in cboTipoFundo.
            cboSubmetidoTetoRGPSTCE = parForm.Controls6.Add("VB.ComboBox", "cboSubmetidoTetoRGPSTCE", fraInfoTCE)
            With cboSubmetidoTetoRGPSTCE
                .Appearance = VB6AppearanceConstants.vbAppearFlat
                .Top = 775
                .Left = 1870
                .Width = 1800
                .Enabled = True
                .Visible = True
                .TabStop = True
                .TabIndex = 5
                .AddItem("", -1)
                .ItemData(.NewIndex) = 0
                .AddItem("Sim", -1)
                .ItemData(.NewIndex) = 1
                .AddItem("Não", -1)
                .ItemData(.NewIndex) = 2
                .AddItem("Não se aplica", -1)
                .ItemData(.NewIndex) = 3
            End With
        End With
    End Sub

    ''' <summary>
    ''' Zeroing KeyAscii discards every typed key, so the value can change only by picking from the
    ''' list.
    ''' </summary>
    Private Sub cboTipoFundo_KeyPress(ByRef KeyAscii As Short) Handles cboTipoFundo.KeyPress
        KeyAscii = 0
    End Sub

    Private Sub cboSubmetidoTetoRGPSTCE_KeyPress(ByRef KeyAscii As Short) Handles cboSubmetidoTetoRGPSTCE.KeyPress
        KeyAscii = 0
    End Sub


    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return (HEIGHT_CAMPOS_TCE)

    End Function

    ''' <summary>
    ''' The fund code is concatenated into the SQL without quotes, so it must be numeric. If the
    ''' query fails, only the mouse pointer is reset and the combos keep their previous values.
    ''' </summary>
    Private Sub Ler(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
        Dim TCEFundoTable As DAORecordset
        Dim ssql As String = ""

        ssql = "SELECT " & _
                 "CD_TIPO_FUNDO, " &
                 "CD_SUBMETIDOTETORGPS " &
             " FROM TCES_FUNDO_PREVIDENCIA"

        ssql &= " WHERE CD_FUNDO_PREVIDENCIA = " & parParametros.FieldByName("cdFundoPrevidencia").Value

        If Not supCreateRecordset(ssql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, TCEFundoTable) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else

            ' Resets both combos before loading. A stored code that matches no ItemData still ends
            ' with nothing selected (ListIndex -1), because DefinirComboBoxIndexPorItemData resets
            ' the index first.
            Call clsTriggerTCE_LimparForm()

            If (Not TCEFundoTable.EOF) Then
                Call DefinirComboBoxIndexPorItemData(cboTipoFundo, TCEFundoTable("CD_TIPO_FUNDO").Value)
                Call DefinirComboBoxIndexPorItemData(cboSubmetidoTetoRGPSTCE, TCEFundoTable("CD_SUBMETIDOTETORGPS").Value)
            Else
                ' With no row for the fund, both combos show the blank entry, the same state
                ' LimparForm leaves.
                cboTipoFundo.ListIndex = 0
                cboSubmetidoTetoRGPSTCE.ListIndex = 0
            End If

            TCEFundoTable.Close()

        End If
    End Sub

    ''' <summary>
    ''' If either combo is at code 0, the row is deleted and the result of Excluir is returned.
    ''' Otherwise a SELECT decides between INSERT and UPDATE. Example: with "Fundo Financeiro" (2),
    ''' "Não" (2) and no existing row, the statement becomes INSERT ... VALUES (fund, 2, 2).
    ''' </summary>
    Private Function Gravar(parIncluir As Boolean, parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim PubTable As DAORecordset
        Dim ssql As String = ""

        Gravar = False

        On Error GoTo Err_cmdGravar_Click

        ' Checked before the other combo, so a blank type deletes the row whatever the
        ' RGPS-ceiling choice is.
        If (cboTipoFundo.ItemData(cboTipoFundo.ListIndex) < 1) Then
            If Not clsTriggerTCE_Excluir(parParametros) Then
                Exit Function
            Else
                Return True
            End If
        End If

        If (cboSubmetidoTetoRGPSTCE.ItemData(cboSubmetidoTetoRGPSTCE.ListIndex) < 1) Then
            If Not clsTriggerTCE_Excluir(parParametros) Then
                Exit Function
            Else
                Return True
            End If
        End If


        ' Opened only to test whether a row already exists for this fund.
        ssql = "SELECT * FROM TCES_FUNDO_PREVIDENCIA WHERE CD_FUNDO_PREVIDENCIA = " & parParametros.FieldByName("cdFundoPrevidencia").Value

        If Not supCreateRecordset(ssql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, PubTable) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else

            If PubTable.EOF Then
                ssql = "INSERT INTO TCES_FUNDO_PREVIDENCIA " &
                           "(CD_FUNDO_PREVIDENCIA,CD_TIPO_FUNDO, CD_SUBMETIDOTETORGPS) " &
                           "VALUES (" & parParametros.FieldByName("cdFundoPrevidencia").Value
                ssql &= "," & cboTipoFundo.ItemData(cboTipoFundo.ListIndex)
                ssql &= "," & cboSubmetidoTetoRGPSTCE.ItemData(cboSubmetidoTetoRGPSTCE.ListIndex) & ")"
            Else
                ssql = "UPDATE TCES_FUNDO_PREVIDENCIA SET "
                ssql &= " CD_TIPO_FUNDO = " & cboTipoFundo.ItemData(cboTipoFundo.ListIndex)
                ssql &= ", CD_SUBMETIDOTETORGPS = " & cboSubmetidoTetoRGPSTCE.ItemData(cboSubmetidoTetoRGPSTCE.ListIndex)

                ssql &= " WHERE CD_FUNDO_PREVIDENCIA = " & parParametros.FieldByName("cdFundoPrevidencia").Value
            End If

            ' dbExecute runs the INSERT or UPDATE without returning a recordset. Gravar becomes
            ' True only when this succeeds.
            If Not supCreateRecordset(ssql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Else
                PubTable.Close()
                Gravar = True
                Exit Function
            End If

        End If

' Any runtime error jumps here and leaves the function with Gravar still False.
Err_cmdGravar_Click:
    End Function

    ''' <summary>
    ''' Uses the shared global glbSQL, replacing whatever it held. Returns True when the DELETE
    ''' executes and False (the Boolean default) when it fails or raises an error.
    ''' </summary>
    Private Function clsTriggerTCE_Excluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Dim blnExcluiu As Boolean = True

        On Error GoTo Err_cmdDeletar_Click

        glbSQL = "DELETE * FROM TCES_FUNDO_PREVIDENCIA WHERE CD_FUNDO_PREVIDENCIA = " & parParametros.FieldByName("cdFundoPrevidencia").Value

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
            Exit Function
        Else
            Return blnExcluiu
        End If

Err_cmdDeletar_Click:
    End Function

    ''' <summary>
    ''' Index 0 is the blank entry (code 0) in both combos.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        cboTipoFundo.ListIndex = 0
        cboSubmetidoTetoRGPSTCE.ListIndex = 0
    End Sub

    Public Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)
    End Sub

    ''' <summary>
    ''' Compares as trimmed strings, so a value returned by the database as 3 or " 3 " matches
    ''' ItemData 3. The first matching index wins. Example: a value of 2 in cboTipoFundo selects
    ''' index 2, "Fundo Financeiro".
    ''' </summary>
    Public Sub DefinirComboBoxIndexPorItemData(ByVal parObjeto As VB6ComboBox, ByVal parItemData As Object)
        Dim intAux As Short
        Dim strPar As String

        strPar = Trim(parItemData)

        ' Resetting first means an unmatched value leaves nothing selected instead of the earlier
        ' choice.
        parObjeto.ListIndex = -1
        For intAux = 0 To parObjeto.ListCount - 1
            If CStr(parObjeto.ItemData(intAux)) = strPar Then
                parObjeto.ListIndex = intAux
                Exit For
            End If
        Next
    End Sub

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class

''' <summary>
''' Every ITriggerTCE member here returns a fixed value. HeightCamposTCE returns 0, and Init adds no
''' controls.
''' </summary>
Friend Class clsTriggerTCESP_Verba
    Implements ITriggerTCE
    Implements clsTriggerTCE_Verba

    Public Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
    End Sub
    Public Sub Ler(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
    End Sub
    Public Sub LimparForm() Implements ITriggerTCE.LimparForm
    End Sub
    Public Sub Evento(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
    End Sub
    Public Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return 0
    End Function
    Public Function Gravar(parIncluir As Boolean, parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Return True
    End Function
    Public Function Excluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Return True
    End Function
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    ''' <summary>
    ''' Returns False, unlike the first class, which returns True here.
    ''' </summary>
    Public Function Critica(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return False
    End Function

    ''' <summary>
    ''' Returns True only when cdVerba is linked in neither table. A table that does not exist is
    ''' skipped, and a failed query returns False. Both queries reuse the shared recordset snpWork.
    ''' </summary>
    Public Function VerificaIntegridade(cdVerba As Integer) As Boolean Implements clsTriggerTCE_Verba.VerificaIntegridade
        If TabelaExiste("TCSPVerbasAudesp", glbDatabaseEmpresaODBC) Then
            If Not supCreateRecordset(String.Format("Select CdVerba From TCSPVerbasAudesp Where CdVerba = {0}", cdVerba), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                snpWork.Close()
                Return False
            End If

            ' Any row found means the verba is referenced in TCSPVerbasAudesp.
            If Not snpWork.EOF Then
                Return False
            End If
        End If

        If TabelaExiste("TCSP_VERBAS_VINCULO", glbDatabaseEmpresaODBC) Then
            ' Only links with a CODIGO_TCE above 0 count as a reference.
            If Not supCreateRecordset(String.Format("Select ID_VERBA From TCSP_VERBAS_VINCULO Where ID_VERBA = {0} and CODIGO_TCE > 0", cdVerba), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                snpWork.Close()
                Return False
            End If

            If Not snpWork.EOF Then
                Return False
            End If
        End If

        ' Reached when neither existing table holds a qualifying row for the verba.
        Return True

    End Function

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
