' Adds a "TCE" frame holding a fund-type combo box to a host form, and reads, saves or deletes the
' chosen SIAP fund-type code in TCPR_FUNDO_PREVIDENCIA for the fund code passed in the parameter
' container. Init must run before Ler, Gravar or LimparForm, because those use the combo that Init
' creates. Ler selects the combo item whose ItemData equals the stored code. Gravar inserts or
' updates that code, but hands off to Excluir when the blank item is chosen.
Option Explicit On
Imports VBLibrary
Imports VBLibrary.Events
Imports SULibrary
Imports SUControls
Imports LayoutsESocial.Impl.VB.Componentes
Friend Class clsTriggerTCEPRFundoPrev
    Implements ITriggerTCE

#Region "Parametros para Forms"

    ''' <summary>
    ''' The host reads this value through HeightCamposTCE, and it also places the label: 400 * 1.125
    ''' = 450 twips from the frame top.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400
    Private WithEvents fraInfoTCE As VB6Frame
    Private WithEvents lblTipoTCE As VB6Label
    Private WithEvents cboTipoFundoSIAP As VB6ComboBox

    Private WithEvents FORM_ME As VB6Form

    ''' <summary>
    ''' Critica and ValidarCampos always return True, so this trigger never blocks the host's save.
    ''' </summary>
    Private Function ITriggerTCE_Critica(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    Public Sub Evento(ByVal parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        ' The label and combo are added with this frame as their container, so their Top and Left
        ' are measured from inside the frame.
        fraInfoTCE = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCE", Nothing)
        With fraInfoTCE
            .Visible = True
            .Enabled = True
            .Caption = "Informações para o TCE"
            .Top = 1455
            .Left = 5415
            .Width = 3750
            .Height = 1035
        End With

        lblTipoTCE = parForm.Controls6.Add("VB.Label", "lblTipoTCE", fraInfoTCE)
        With lblTipoTCE
            .Caption = "Tipo:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = HEIGHT_CAMPOS_TCE * 1.125
            .Left = 195
            .Width = 460
            .Height = 240
            .Visible = True
        End With

        cboTipoFundoSIAP = parForm.Controls6.Add("VB.ComboBox", "cboTipoFundoSIAP", fraInfoTCE)
        With cboTipoFundoSIAP
            .Appearance = VB6AppearanceConstants.vbFlat
            .Top = 375
            .Left = 780
            .Width = 2760
            .Enabled = True
            .Visible = True
            .TabStop = True
            .TabIndex = 4
            ' The blank item carries ItemData 0. Gravar treats any ItemData below 1 as a request
            ' to delete the row. Items 1 to 6 carry the codes written to CD_TIPO_FUNDO_SIAP.
            .AddItem("", -1)
            .ItemData(.NewIndex) = 0
            .AddItem("Tesouro", -1)
            .ItemData(.NewIndex) = 1
            .AddItem("RPPS (Sem Segregação)", -1)
            .ItemData(.NewIndex) = 2
            .AddItem("Fundo Previdenciário", -1)
            .ItemData(.NewIndex) = 3
            .AddItem("Fundo Financeiro", -1)
            .ItemData(.NewIndex) = 4
            .AddItem("Fundo Militar", -1)
            .ItemData(.NewIndex) = 5
            .AddItem("Outro Fundo", -1)
            .ItemData(.NewIndex) = 6
        End With
    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    Private Sub ITriggerTCE_Ler(ByVal parParametros As clsContainer) Implements ITriggerTCE.Ler

        Dim rec As DAORecordset

        ' Val of the value plus "" turns a null or empty fund code into 0, so the SQL stays
        ' numeric. If the query fails, the mouse pointer is reset and the combo keeps its current
        ' selection.
        If Not supCreateRecordset("SELECT CD_TIPO_FUNDO_SIAP " & " FROM TCPR_FUNDO_PREVIDENCIA" & " WHERE CD_FUNDO_PREVIDENCIA = " & Val(parParametros.FieldByName("cdFundoPrevidencia").Value & ""), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rec) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The blank item is selected first. DefinirComboBoxIndexPorItemData then clears the
        ' selection to -1 when the stored code matches no item.
        clsTriggerTCE_LimparForm()

        If Not rec.EOF Then
            DefinirComboBoxIndexPorItemData(cboTipoFundoSIAP, rec.Item("CD_TIPO_FUNDO_SIAP").Value)
        Else
            cboTipoFundoSIAP.ListIndex = 0
        End If

        rec.Close()
    End Sub

    ''' <summary>
    ''' A runtime error jumps to TrataErro, which sets no result, so the function returns False.
    ''' Each early Exit Function that comes before the result is set also returns False.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar

        Dim rec As DAORecordset
        Dim strSQL As String = ""

        Dim bTemErro As Boolean = False

        On Error GoTo TrataErro

        If cboTipoFundoSIAP.ItemData(cboTipoFundoSIAP.ListIndex) < 1 Then
            ' The result of Excluir is passed through, so a failed delete makes the save fail.
            If Not clsTriggerTCE_Excluir(parParametros) Then
                ITriggerTCE_Gravar = False
                Exit Function
            End If
            ITriggerTCE_Gravar = True
            Exit Function
        End If

        strSQL = "SELECT * FROM TCPR_FUNDO_PREVIDENCIA WHERE CD_FUNDO_PREVIDENCIA = " & Val(parParametros.FieldByName("cdFundoPrevidencia").Value & "")

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rec) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        ' With no row, an insert is built, otherwise an update. For example, fund 12 with "Fundo
        ' Financeiro" selected gives INSERT ... VALUES (12,4).
        If rec.EOF Then
            strSQL = "INSERT INTO TCPR_FUNDO_PREVIDENCIA (CD_FUNDO_PREVIDENCIA,CD_TIPO_FUNDO_SIAP) VALUES ("
            strSQL = strSQL & Val(parParametros.FieldByName("cdFundoPrevidencia").Value & "")
            strSQL = strSQL & "," & cboTipoFundoSIAP.ItemData(cboTipoFundoSIAP.ListIndex) & ")"
        Else
            strSQL = "UPDATE TCPR_FUNDO_PREVIDENCIA SET "
            strSQL = strSQL & " CD_TIPO_FUNDO_SIAP = " & cboTipoFundoSIAP.ItemData(cboTipoFundoSIAP.ListIndex)
            strSQL = strSQL & " WHERE CD_FUNDO_PREVIDENCIA = " & Val(parParametros.FieldByName("cdFundoPrevidencia").Value & "")
        End If

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        rec.Close()

        ITriggerTCE_Gravar = True

        Exit Function
' Execution falls through to End Function, leaving the result False.
TrataErro:

    End Function

    Private Function clsTriggerTCE_Excluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Dim bRetorno As Boolean

        bRetorno = True

        On Error GoTo TrataErro

        ' The statement is built in the global glbSQL, which other code may also write to.
        glbSQL = "DELETE * FROM TCPR_FUNDO_PREVIDENCIA WHERE CD_FUNDO_PREVIDENCIA = " & Val(parParametros.FieldByName("cdFundoPrevidencia").Value & "")

        ' A failed delete goes to TrataErro, so the method returns False rather than the initial
        ' True.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then

            GoTo TrataErro
        End If

        clsTriggerTCE_Excluir = bRetorno

        Exit Function
TrataErro:
        clsTriggerTCE_Excluir = False

        ' Turns off the error handler before the method returns.
        On Error GoTo 0

    End Function


    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        ' Index 0 is the blank item, which Gravar treats as "no fund type".
        cboTipoFundoSIAP.ListIndex = 0
    End Sub
    Public Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs() As String)
        'Adicionar uma nova aba ao FORM


    End Sub

#End Region

    Private Sub cboTipoFundoSIAP_KeyPress(ByRef KeyAscii As Short) Handles cboTipoFundoSIAP.KeyPress
        ' Setting KeyAscii to 0 discards each typed character, so the value can only be chosen
        ' from the list.
        KeyAscii = 0
    End Sub

    ''' <summary>
    ''' The method compares text forms: ItemData 3 becomes "3" and matches the passed value 3,
    ''' selecting "Fundo Previdenciário". A null value becomes "" and matches no item, so ListIndex
    ''' stays -1.
    ''' </summary>
    Public Sub DefinirComboBoxIndexPorItemData(ByVal parObjeto As VB6ComboBox, ByVal parItemData As Object)

        Dim i As Short
        Dim str As String
        str = Trim(parItemData & "")

        parObjeto.ListIndex = -1

        'Definir a Index
        For i = 0 To parObjeto.ListCount - 1
            If CStr(parObjeto.ItemData(i)) = str Then
                parObjeto.ListIndex = i
                Exit Sub
            End If
        Next i

    End Sub


    ''' <summary>
    ''' These remaining interface members accept every request unconditionally.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' Always returns 0, so this trigger reports no absence type for the screen.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
