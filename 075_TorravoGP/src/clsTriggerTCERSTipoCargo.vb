' Adds one extra field to a job-type form and keeps it in step with a side table keyed by the
' job-type code. Init builds a frame, a label and a read-only combo box on the host form. Ler then
' fills the combo from the stored one-letter code, and Gravar maps the selection back to a letter
' and inserts, updates or deletes the row. The combo's item order is the contract shared by the
' two letter-mapping methods and Gravar, so Init must run before anything touches
' cboNaturezaCargo. The remaining interface members return True or 0, or do nothing.
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls

''' <summary>
''' Adds the TCE frame and the post-nature dropdown to the job-type form, and loads, saves or
''' deletes the chosen code in SELLEBEX_TIPO_CARGO_EMPREGO.
''' </summary>
Friend Class clsTriggerTCERSTipoCargo
    Implements ITriggerTCE


    ''' <summary>
    ''' These controls exist only after Init creates them; WithEvents lets the KeyPress handler
    ''' below attach to the combo.
    ''' </summary>
    Dim WithEvents fraInfoTCE As VB6Frame
    Dim WithEvents lblNaturezaCargo As VB6Label
    Dim WithEvents cboNaturezaCargo As VB6ComboBox
    Dim WithEvents FORM_ME As VB6Form

    ''' <summary>
    ''' HeightCamposTCE returns this value unchanged.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400


    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function
    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        ' The frame is added with no container, so it sits directly on the form, while the label
        ' and combo below are placed inside it.
        fraInfoTCE = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCE", Nothing)
        parForm.Size = New Size(525, 280)
        With fraInfoTCE
            .Visible = True
            .Enabled = True
            .Caption = "Informações para o TCE"
            .Top = 2200
            .Left = 250
            .Width = 4750
            .Height = 1000
        End With

        lblNaturezaCargo = parForm.Controls6.Add("VB.Label", "lblNaturezaCargo", fraInfoTCE)
        With lblNaturezaCargo
            .Caption = "Natureza do Cargo:"
            .Top = 450
            .Left = 195
            .Width = 1500
            .Height = 240
            .Visible = True
        End With

        cboNaturezaCargo = parForm.Controls6.Add("VB.ComboBox", "cboNaturezaCargo", fraInfoTCE)
        With cboNaturezaCargo
            .Appearance = VB6AppearanceConstants.VB6_OCX_SUCOMCTL_FLATAPPEARANCE
            .Top = 375
            .Left = 1700
            .Width = 2760
            .Enabled = True
            .Visible = True
            .TabStop = True
            .TabIndex = 4

            ' Items go in a fixed order so that each ItemData equals its ListIndex: blank is 0,
            ' then 1 to 6. Gravar treats ItemData 0 as "no value", and both letter mappings work
            ' by position, so a reorder must update all three.
            .AddItem("", -1)
            .ItemData(.NewIndex) = 0

            .AddItem("Agente Político", -1)
            .ItemData(.NewIndex) = 1

            .AddItem("Comissionado", -1)
            .ItemData(.NewIndex) = 2

            .AddItem("Efetivo", -1)
            .ItemData(.NewIndex) = 3

            .AddItem("Estagiário", -1)
            .ItemData(.NewIndex) = 4

            .AddItem("Temporário", -1)
            .ItemData(.NewIndex) = 5

            .AddItem("Outros", -1)
            .ItemData(.NewIndex) = 6
        End With

    End Sub


    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim RSTCE As DAORecordset

        ' The code is appended to the SQL unquoted, so CDTIPOCARGO is expected to hold a numeric
        ' value. If the query fails, only the mouse pointer is reset and the combo keeps its
        ' current selection.
        If Not supCreateRecordset("SELECT NATUREZA_CARGO " &
                 " FROM SELLEBEX_TIPO_CARGO_EMPREGO" &
                 " WHERE CD_TIPO_CARGO = " & parParametros.FieldByName("CDTIPOCARGO").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.ADO_SERVER_FORWARDONLY, glbPlataforma, RSTCE) Then

            Screen6.MousePointer = MousePointerConstants.VB6_OCX_SUCOMCTL_DEFAULT
            Exit Sub
        End If

        ' Resetting first means a job type with no stored row shows the blank entry.
        clsTriggerTCE_LimparForm()

        If Not RSTCE.EOF Then
            ' For example, a stored "C" selects index 2, "Comissionado".
            DefinirComboBoxIndexPorItemData(cboNaturezaCargo, RSTCE("NATUREZA_CARGO").Value)
        Else
            cboNaturezaCargo.ListIndex = 0
        End If
        RSTCE.Close()
    End Sub

    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim RsTRIGGER As DAORecordset

        Dim strSQL As String = ""
        Dim blnRetorno As Boolean = False

        On Error GoTo ITriggerTCE_Gravar_Err

        ' Choosing the blank entry removes the row instead of saving it. Gravar returns True only
        ' if that delete succeeds.
        If cboNaturezaCargo.ItemData(cboNaturezaCargo.ListIndex) < 1 Then
            If clsTriggerTCE_Excluir(parParametros) Then
                ITriggerTCE_Gravar = True
                Exit Function
            End If
            Exit Function
        End If


        ' The lookup decides between INSERT and UPDATE, so a job type never gets a second row.
        strSQL = "SELECT * FROM SELLEBEX_TIPO_CARGO_EMPREGO WHERE CD_TIPO_CARGO = " & parParametros.FieldByName("CDTIPOCARGO").Value


        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.ADO_SERVER_FORWARDONLY, glbPlataforma, RsTRIGGER) Then
            Screen6.MousePointer = MousePointerConstants.VB6_OCX_SUCOMCTL_DEFAULT
            Exit Function
        End If

        If RsTRIGGER.EOF Then
            strSQL = "INSERT INTO SELLEBEX_TIPO_CARGO_EMPREGO (CD_TIPO_CARGO, NATUREZA_CARGO) VALUES ("
            strSQL = strSQL & parParametros.FieldByName("CDTIPOCARGO").Value
            ' The letter is wrapped in double quotes after supDuplicaAspas. For example, "Efetivo"
            ' (index 3) with code 12 builds VALUES (12,"E").
            strSQL = strSQL & "," & Chr(34) & supDuplicaAspas(funNaturezaCargo(cboNaturezaCargo)) & Chr(34) & ")"
        Else
            strSQL = "UPDATE SELLEBEX_TIPO_CARGO_EMPREGO SET "
            strSQL = strSQL & " NATUREZA_CARGO = " & Chr(34) & supDuplicaAspas(funNaturezaCargo(cboNaturezaCargo)) & Chr(34)
            strSQL = strSQL & " WHERE CD_TIPO_CARGO = " & parParametros.FieldByName("CDTIPOCARGO").Value
        End If

        ' The same helper runs the INSERT or UPDATE without asking for a result recordset.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.ADO_CLIENTSIDE_KEYSET, glbPlataforma) Then

            Screen6.MousePointer = MousePointerConstants.VB6_OCX_SUCOMCTL_DEFAULT
            Exit Function
        End If
        RsTRIGGER.Close()
        ITriggerTCE_Gravar = True
        Exit Function

' Any runtime error jumps here, and the function returns its default value, False.
ITriggerTCE_Gravar_Err:

    End Function

    Private Function clsTriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        ' The result starts as True and is set to False only on the failure paths below.
        clsTriggerTCE_Excluir = True

        On Error GoTo ITriggerTCE_Excluir_Err

        ' The statement is built in the shared global glbSQL, not in a local variable.
        glbSQL = "DELETE * FROM SELLEBEX_TIPO_CARGO_EMPREGO WHERE CD_TIPO_CARGO = " & parParametros.FieldByName("CDTIPOCARGO").Value

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.ADO_CLIENTSIDE_KEYSET, glbPlataforma) Then

            clsTriggerTCE_Excluir = False
            Exit Function
        End If

        Exit Function
ITriggerTCE_Excluir_Err:

        clsTriggerTCE_Excluir = False
    End Function

    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        cboNaturezaCargo.ListIndex = 0
    End Sub

    Public Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)

    End Sub

    ''' <summary>
    ''' Setting every key to 0 discards it, so the value can only be picked from the list, never
    ''' typed.
    ''' </summary>
    Private Sub cboTipoFundoSIAP_KeyPress(ByRef KeyAscii As Short) Handles cboNaturezaCargo.KeyPress
        KeyAscii = 0
    End Sub


    ''' <summary>
    ''' Takes the stored one-letter code, trims it, and maps it to a list position. A blank or
    ''' unrecognised code leaves the combo on index 0.
    ''' </summary>
    Public Sub DefinirComboBoxIndexPorItemData(parObjeto As VB6ComboBox, parItemData As Object)

        Dim strPadrao As String
        strPadrao = Trim(parItemData)

        parObjeto.ListIndex = 0

        If "A" = strPadrao Then
            parObjeto.ListIndex = 1
        ElseIf "C" = strPadrao Then
            parObjeto.ListIndex = 2
        ElseIf "E" = strPadrao Then
            parObjeto.ListIndex = 3
        ElseIf "S" = strPadrao Then
            parObjeto.ListIndex = 4
        ElseIf "T" = strPadrao Then
            parObjeto.ListIndex = 5
        ElseIf "O" = strPadrao Then
            parObjeto.ListIndex = 6
        End If


    End Sub

    ''' <summary>
    ''' Reverse of DefinirComboBoxIndexPorItemData. Index 0 or -1 matches no branch, so the result
    ''' stays Nothing. Gravar calls this only after ruling out the blank entry.
    ''' </summary>
    Function funNaturezaCargo(parObjeto As VB6ComboBox)

        If parObjeto.ListIndex = 1 Then
            funNaturezaCargo = "A"
        ElseIf parObjeto.ListIndex = 2 Then
            funNaturezaCargo = "C"
        ElseIf parObjeto.ListIndex = 3 Then
            funNaturezaCargo = "E"
        ElseIf parObjeto.ListIndex = 4 Then
            funNaturezaCargo = "S"
        ElseIf parObjeto.ListIndex = 5 Then
            funNaturezaCargo = "T"
        ElseIf parObjeto.ListIndex = 6 Then
            funNaturezaCargo = "O"
        End If
    End Function

    Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
