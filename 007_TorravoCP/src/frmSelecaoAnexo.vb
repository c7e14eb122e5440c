' Lets the user pick one attachment code from a hierarchical outline list of attachment
' destinations belonging to a single classification, then stores the chosen code in
' modAnexo.glbcdAnexo and closes the form. CarregaDocumentos fills the outline and a parallel
' array of codes whose indexes match list positions, and it records the default row. A double
' click or Enter on a leaf fires the button bar's "Formata" event, which runs cmdGrava_Click.
' Nodes with children toggle open or closed instead, and their icon type tracks that state.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.e_DataBaseEvents
Imports VBLibrary.e_DataBase
Imports VBLibrary.Compatibility.VB6
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Friend Class frmSelecaoAnexo
    Friend outDocumentos As Object
    Private locPrimeiraVez As Short
    Private snpEdFormataDocumento As DAORecordset
    ''' <summary>
    ''' Holds cdAnexo per outline row, so index N is the code of list item N.
    ''' </summary>
    Private locTabtpcdRelatorio() As String
    ''' <summary>
    ''' List index of the last row flagged idAnexoPadrao = 'S', or 0 when none is flagged.
    ''' </summary>
    Private glfPadrao As Short
    Private glfidClassificacaoAnexo As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Rows come sorted by cdNivel, so each row's level becomes its outline indent. Default rows
    ''' sort first within a level.
    ''' </summary>
    Private Sub CarregaDocumentos()
        Dim snpNivel As DAORecordset
        Dim supInteiro As Short
        Dim supInteiro1 As Short

        outDocumentos.Clear()
        glfPadrao = 0
        glbSQL = "SELECT cdNivel, cdAnexo, dsAnexo, idAnexoPadrao FROM AnexoDestino "
        glbSQL = glbSQL & " WHERE idClassificacao=" & CStr(glfidClassificacaoAnexo)
        glbSQL = glbSQL & " AND lgRegistroExcluido = 'N'"
        glbSQL = glbSQL & " ORDER BY cdNivel, idAnexoPadrao DESC, cdAnexo"

        ' Leaves early unless the creation call returns True (-1). The outline then stays empty
        ' and glfPadrao stays 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpNivel)) <> 0 Then
            Exit Sub
        End If

        supInteiro = 0
        Do While Not snpNivel.EOF
            supInteiro1 = 2
            outDocumentos.AddItem(snpNivel("dsAnexo"))
            outDocumentos.indent(outDocumentos.ListCount - 1) = snpNivel("cdNivel").Value

            ' The first row reuses slot 0 from the ReDim in sbbButtonBar_Limpa, and each later row
            ' grows the array by one first. For example, the third row lands in index 2, matching
            ' its ListIndex.
            If supInteiro > 0 Then ReDim Preserve Me.locTabtpcdRelatorio(0 To VB6ArrayMethods.UBound6(locTabtpcdRelatorio, 1) + 1)
            Me.locTabtpcdRelatorio(VB6ArrayMethods.UBound6(locTabtpcdRelatorio, 1)) = snpNivel("cdAnexo").Value
            ' When several rows are flagged, the last one read wins.
            If snpNivel("idAnexoPadrao").Value = "S" Then glfPadrao = outDocumentos.ListCount - 1

            supInteiro = supInteiro + 1
            snpNivel.MoveNext()
        Loop

        If supInteiro1 > 3 Then outDocumentos.Style = 5 Else outDocumentos.Style = 1
        For supInteiro = 0 To outDocumentos.ListCount - 1
            'Preenchido figura fechada
            If outDocumentos.HasSubItems(supInteiro) Then
                outDocumentos.PictureType(supInteiro) = 0
            Else
                outDocumentos.PictureType(supInteiro) = 2
            End If
        Next
        snpNivel.Close()
    End Sub

    ''' <summary>
    ''' Must be set before the list is loaded, because CarregaDocumentos filters by this value.
    ''' </summary>
    Public WriteOnly Property idClassificacao() As Short
        Set(ByVal Value As Short)
            glfidClassificacaoAnexo = Value
        End Set
    End Property

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        On Error GoTo TrataErro
        Select Case parEvento
            Case "Formata"
                cmdGrava_Click()

        End Select
        Exit Sub

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Index 0, the top row, is never accepted. A code that is empty or equals 0 is also ignored
    ''' and the form stays open; otherwise, for example, selecting row 3 publishes
    ''' locTabtpcdRelatorio(3).
    ''' </summary>
    Private Sub cmdGrava_Click()
        If Not (Me.outDocumentos.ListIndex = -1 Or Me.outDocumentos.ListIndex = 0) Then
            If Me.locTabtpcdRelatorio(Me.outDocumentos.ListIndex) <> "" AndAlso Me.locTabtpcdRelatorio(Me.outDocumentos.ListIndex) <> 0 Then
                modAnexo.glbcdAnexo = Me.locTabtpcdRelatorio(Me.outDocumentos.ListIndex)
                supFechaForm()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the outline from scratch: it collapses every item, resets the code array to a
    ''' single slot and reloads.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Dim supInteiro As Short

        On Error Resume Next
        If Me.outDocumentos.ListCount > 0 Then Me.outDocumentos.ListIndex = 0
        Me.panMensagem.Caption = ""
        For supInteiro = 0 To Me.outDocumentos.ListCount - 1
            Me.outDocumentos.Expand(supInteiro) = False
        Next

        Me.outDocumentos.Clear()
        ReDim Me.locTabtpcdRelatorio(0)
        CarregaDocumentos()
        supVoltaCampo(Me.outDocumentos)
        If outDocumentos.ListCount > 0 Then
            Me.outDocumentos.ListIndex = 0
            ' Selecting row 0 and simulating a double click opens the top node when it has
            ' children. The selection then moves to the default row.
            Me.outDocumentos_DblClick()
            Me.outDocumentos.ListIndex = Me.glfPadrao
        End If

        supFormHeight(Me, 3810)
        sbbButtonBar.ButtonEnabled("Formata") = True 'Tratamento por ser usada em outra tela
    End Sub

    Private Sub Form_Load() Handles Me.Load
        On Error GoTo TrataErro
        glbContextIDFuncao = 9110000

        Call subPoeHelpContexIdObjetos(Me)
        supTornaLabelTransparente(Me)
        Me.locPrimeiraVez = -1
        supCentralizaForm(Me)
        supAtribuiPermissaoBotoes(Me)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint, using the flag set in Form_Load.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint
        On Error GoTo TrataErro
        If Me.locPrimeiraVez = -1 Then
            Me.locPrimeiraVez = 0
            supLimpaForm(Me)
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        On Error Resume Next
        Me.snpEdFormataDocumento.Close()
    End Sub

    ''' <summary>
    ''' Shows the hint that matches the selected item: format for a leaf, expand for a node.
    ''' </summary>
    Private Sub outDocumentos_Click()
        On Error GoTo TrataErro
        If outDocumentos.ListIndex > -1 Then
            If Me.outDocumentos.PictureType(outDocumentos.ListIndex) = 2 Then
                Me.panMensagem.Caption = "Para formatar este documento, utilize um duplo clique ou pressione a tecla <Enter>."
            Else
                Me.panMensagem.Caption = "Para mostrar os documentos deste tipo, utilize um duplo clique ou pressione a tecla <Enter>."
            End If
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Walks from the collapsed node to the next item at the same indent and marks every nested
    ''' node as closed. That way, reopening shows closed icons below.
    ''' </summary>
    Private Sub outDocumentos_Collapse(ByRef ListIndex As Short)
        Dim Count As Short

        On Error GoTo TrataErro
        If Me.outDocumentos.HasSubItems(ListIndex) Then
            For Count = ListIndex To Me.outDocumentos.ListCount - 1
                If Me.outDocumentos.indent(Count) = Me.outDocumentos.indent(ListIndex) And Count <> ListIndex Then
                    Exit For
                End If
                If Me.outDocumentos.HasSubItems(Count) Then Me.outDocumentos.PictureType(Count) = 0
            Next
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' A node toggles its expansion. A leaf runs "Formata" only while that button is enabled, and
    ''' this reaches cmdGrava_Click through the button bar event.
    ''' </summary>
    Private Sub outDocumentos_DblClick()
        On Error GoTo TrataErro
        If Me.outDocumentos.HasSubItems(Me.outDocumentos.ListIndex) Then
            If Me.outDocumentos.Expand(Me.outDocumentos.ListIndex) Then
                Me.outDocumentos.Expand(Me.outDocumentos.ListIndex) = False
            Else
                Me.outDocumentos.Expand(Me.outDocumentos.ListIndex) = True
            End If
        ElseIf Me.sbbButtonBar.ButtonEnabled("Formata") Then
            Me.sbbButtonBar.SetFocus()
            Me.sbbButtonBar.ButtonEnabled("Formata") = True 'Tratamento pois nesta tela quando sai do botãoBar
            Me.sbbButtonBar.Buttons("Formata").Execute()
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Marks the node as open. Collapse resets it to 0.
    ''' </summary>
    Private Sub outDocumentos_Expand(ByRef ListIndex As Short)
        On Error GoTo TrataErro
        If Me.outDocumentos.HasSubItems(ListIndex) Then
            Me.outDocumentos.PictureType(ListIndex) = 1
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Enter (13) behaves like a double click, but only when an item is selected.
    ''' </summary>
    Private Sub outDocumentos_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo TrataErro
        If KeyAscii = 13 And Me.outDocumentos.ListIndex > -1 Then
            Call outDocumentos_DblClick()
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Refreshes the hint after keyboard navigation changes the selection.
    ''' </summary>
    Private Sub outDocumentos_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro
        Call outDocumentos_Click()
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub
End Class
