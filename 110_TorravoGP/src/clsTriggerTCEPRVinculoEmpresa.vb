' Adds a "Tipo de Ativo" frame to the employment-link form and stores the chosen code in
' TCPR_VINCULO_EMPREGATICIO, column CD_TIPO_ATIVO_SIAP, keyed by the cdVinculoEmpregaticio
' parameter. Init must run first, because it creates the combo that Ler, Gravar and LimparForm all
' read or set. Ler selects the stored code in the combo. Gravar writes the combo's ItemData back,
' inserting or updating the row, or calls Excluir to delete it when the blank entry is chosen, so
' a link with no type has no row. The remaining interface members return fixed values or do
' nothing.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Friend Class clsTriggerTCEPRVinculoEmpresa
    Implements ITriggerTCE


    ''' <summary>
    ''' Value handed to the host through HeightCamposTCE; the frame built in Init is 800 high
    ''' whatever this constant says.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400


    Private WithEvents mskTpVinculoDORVOLIX As SUControls.SUMask

    ''' <summary>
    ''' Frame, label and combo are created at run time in Init and added to the host form's
    ''' Controls6, so they stay Nothing until Init has run.
    ''' </summary>
    Private WithEvents fraInfoTCE As VB6Frame
    Private WithEvents lblTipoAtivo As VB6Label
    Private WithEvents cboTipoAtivo As VB6ComboBox

    ''' <summary>
    ''' Holds the host form passed to Init; WithEvents lets this class handle that form's events.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form

    Private locTabItens() As String

    ''' <summary>
    ''' Validation hooks accept every record; Critica and ValidarCampos both return True without
    ''' checks.
    ''' </summary>
    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ''' <summary>
    ''' Zeroing KeyAscii discards every keystroke, so the combo text can't be typed and a value
    ''' comes only from a list entry, whose ItemData is what Gravar saves.
    ''' </summary>
    Private Sub cboTipoAtivo_KeyPress(ByRef KeyAscii As Short) Handles cboTipoAtivo.KeyPress
        KeyAscii = 0
    End Sub

    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init


        FORM_ME = parForm

        ' The picTabs control is the anchor: the new frame is placed 85 units below its bottom
        ' edge.
        Dim objTabs As Object = parForm.Controls6("picTabs")

        fraInfoTCE = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCE", Nothing)
        With fraInfoTCE
            .Visible = True
            .Enabled = True
            .Caption = "Informações para o TCE"
            .Top = objTabs.Top + objTabs.Height + 85
            .Left = 100
            .Width = parForm.Width - 450
            .Height = 800
        End With

        ' The form grows by the frame height plus a 100 margin, 800 + 100 = 900, so the frame fits
        ' below the tabs; centering runs afterwards so it uses the new height.
        parForm.Height += fraInfoTCE.Height + 100

        supCentralizaForm(parForm)

        lblTipoAtivo = parForm.Controls6.Add("VB.Label", "lblTipoAtivo", fraInfoTCE)
        With lblTipoAtivo
            .Caption = "Tipo de Ativo:"
            .Alignment = 1 'Alinhado a Direita
            .Top = 390
            .Left = (50)
            .Width = 1100
            .Height = (255)
            .Visible = True
        End With

        cboTipoAtivo = parForm.Controls6.Add("VB.ComboBox", "cboTipoAtivo", fraInfoTCE)
        With cboTipoAtivo
            .Appearance = 0
            .Top = 360
            .Left = (1200)
            .Width = 4300
            .Enabled = True
            .Visible = True
            ' The blank first entry carries ItemData 0, which Gravar treats as "no type" and turns
            ' into a delete.
            .AddItem("", -1)
            .ItemData(.NewIndex) = 0

            .AddItem("1 - Estatutário efetivo", -1)
            .ItemData(.NewIndex) = 1

            .AddItem("2 - Celetista ocupante de emprego público", -1)
            .ItemData(.NewIndex) = 2

            .AddItem("3 - Temporário com vínculo CLT", -1)
            .ItemData(.NewIndex) = 3

            .AddItem("4 - Temporário com vínculo administrativo", -1)
            .ItemData(.NewIndex) = 4

            .AddItem("5 - Comissionado puro", -1)
            .ItemData(.NewIndex) = 5

            .AddItem("6 - Estatutário ocupante de cargo em comissão", -1)
            .ItemData(.NewIndex) = 6

            .AddItem("7 - Celetista ocupante de cargo em comissão", -1)
            .ItemData(.NewIndex) = 7

            ' Codes jump from 7 to 10, so from here on list position and code differ (code 10 sits
            ' at index 8); Ler therefore finds entries by ItemData, not by index.
            .AddItem("10 - Estagiário", -1)
            .ItemData(.NewIndex) = 10

            .AddItem("11 - Jovem aprendiz", -1)
            .ItemData(.NewIndex) = 11

            .AddItem("12 - Agente Político", -1)
            .ItemData(.NewIndex) = 12

            .AddItem("13 - Conselheiro Tutelar", -1)
            .ItemData(.NewIndex) = 13

            .AddItem("14 - Outro Conselheiro", -1)
            .ItemData(.NewIndex) = 14

            .AddItem("15 - Celetista ocupante de cargo efetivo", -1)
            .ItemData(.NewIndex) = 15
        End With
    End Sub
    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' When the query can't be opened, only the mouse pointer is restored and the combo keeps
    ''' whatever it showed before.
    ''' </summary>
    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim objRecordset As DAORecordset

        If Not supCreateRecordset("SELECT CD_TIPO_ATIVO_SIAP " & _
                              " FROM TCPR_VINCULO_EMPREGATICIO" & _
                              " WHERE CD_VINCULO_EMPREGATICIO = " & parParametros.FieldByName("cdVinculoEmpregaticio").Value, _
                              tpSnapshot, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpSomenteLeitura, _
                              glbPlataforma, _
                              objRecordset) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        clsTriggerTCE_LimparForm()

        If objRecordset.EOF = False Then

            ' Example: a stored 10 selects index 8; a code not in the list leaves ListIndex at -1
            ' with nothing selected.
            DefinirComboBoxIndexPorItemData(cboTipoAtivo, objRecordset("CD_TIPO_ATIVO_SIAP").Value)
        Else
            ' No row means no type was saved for this link, so the blank entry is shown.
            cboTipoAtivo.ListIndex = 0
        End If

        objRecordset.Close()
    End Sub


    ''' <summary>
    ''' parIncluir is not consulted; the SELECT below decides between insert and update. The result
    ''' is False when a recordset can't be opened (Exit Function leaves the default False) or when a
    ''' runtime error jumps to Gravar_Erro.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim objRecordset As DAORecordset
        Dim mvarSQL As String
        Dim lErro As Boolean
        mvarSQL = ""

        lErro = False

        On Error GoTo Gravar_Erro

        ' Only the blank entry has ItemData below 1, so choosing it removes the row rather than
        ' storing 0.
        If cboTipoAtivo.ItemData(cboTipoAtivo.ListIndex) < 1 Then
            If clsTriggerTCE_Excluir(parParametros) = False Then Return False
            Return True
        End If

        mvarSQL = "SELECT * " & _
                  "FROM TCPR_VINCULO_EMPREGATICIO " & _
                  "WHERE CD_VINCULO_EMPREGATICIO = " & parParametros.FieldByName("cdVinculoEmpregaticio").Value

        If Not supCreateRecordset(mvarSQL, _
                              tpSnapshot, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpLeituraEscrita, _
                              glbPlataforma, _
                              objRecordset) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        ' Example: link 123 with code 5 and no existing row gives "INSERT ... VALUES (123,5)";
        ' with a row it becomes an UPDATE setting the code to 5.
        If objRecordset.EOF Then
            mvarSQL = "INSERT INTO TCPR_VINCULO_EMPREGATICIO (" & _
                      "CD_VINCULO_EMPREGATICIO," & _
                      "CD_TIPO_ATIVO_SIAP" & _
                      ") VALUES ("
            mvarSQL = mvarSQL & parParametros.FieldByName("cdVinculoEmpregaticio").Value
            mvarSQL = mvarSQL & "," & cboTipoAtivo.ItemData(cboTipoAtivo.ListIndex) & ")"
        Else
            mvarSQL = "UPDATE TCPR_VINCULO_EMPREGATICIO SET "
            mvarSQL = mvarSQL & " CD_TIPO_ATIVO_SIAP = " & cboTipoAtivo.ItemData(cboTipoAtivo.ListIndex)
            mvarSQL = mvarSQL & " WHERE CD_VINCULO_EMPREGATICIO = " & parParametros.FieldByName("cdVinculoEmpregaticio").Value
        End If

        ' Called without a recordset argument, so the INSERT or UPDATE runs as an action
        ' statement.
        If Not supCreateRecordset(mvarSQL, _
                              tpSnapshot, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpParcial_Dinamico, _
                              glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        objRecordset.Close()
        Return True

Gravar_Erro:
        Return False

    End Function


    ''' <summary>
    ''' Starts as True and turns False if the DELETE can't be run or raises an error, so Gravar
    ''' reports a failed delete as a failed save.
    ''' </summary>
    Private Function clsTriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        clsTriggerTCE_Excluir = True

        On Error GoTo DeleteErro

        glbSQL = "DELETE * FROM TCPR_VINCULO_EMPREGATICIO" & _
                 " WHERE CD_VINCULO_EMPREGATICIO = " & parParametros.FieldByName("cdVinculoEmpregaticio").Value

        If Not supCreateRecordset(glbSQL, _
                              tpSnapshot, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpParcial_Dinamico, _
                              glbPlataforma) Then

            clsTriggerTCE_Excluir = False

            Exit Function

        End If


        Exit Function

DeleteErro:

        clsTriggerTCE_Excluir = False

        Exit Function

    End Function


    ''' <summary>
    ''' Index 0 is the blank entry, ItemData 0.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm

        cboTipoAtivo.ListIndex = 0


    End Sub

    Public Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)

    End Sub


    ''' <summary>
    ''' Compares each ItemData as text with the trimmed value and selects the first match; clearing
    ''' to -1 first means no match leaves nothing selected. Example: " 5" trims to "5" and selects
    ''' the entry with ItemData 5.
    ''' </summary>
    Public Sub DefinirComboBoxIndexPorItemData(ByVal parObjeto As VB6ComboBox, ByVal parItemData As Object)

        Dim i As Short
        Dim varItemData As String

        varItemData = Trim(parItemData)

        parObjeto.ListIndex = -1

        For i = 0 To parObjeto.ListCount - 1

            If CStr(parObjeto.ItemData(i)) = varItemData Then

                parObjeto.ListIndex = i

                Exit Sub

            End If

        Next

    End Sub

    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid

        Return True

    End Function

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir

        Return True

    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos

        '     Carregar como vínculo vigente

        Return True

    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela

        '    Não Possui

        Return 0

    End Function

End Class
