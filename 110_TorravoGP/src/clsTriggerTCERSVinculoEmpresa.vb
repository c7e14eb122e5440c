' Init builds the frame, label and combo on the host form and must run before Ler, Gravar or
' LimparForm, all of which use the combo. Ler selects the stored CD_TIPO in the combo by ItemData.
' Gravar first queries for the link's row to choose between INSERT and UPDATE, and sends the blank
' choice to Excluir. The other interface members return fixed values or do nothing.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Adds a frame with a type combo to the employment-link form. It keeps at most one row per link in
''' SELLEBEX_VINCULO_EMPREGATICIO, column CD_TIPO, keyed by CD_VINCULO_EMPREGATICIO, and a link with no
''' type chosen has no row.
''' </summary>
Friend Class clsTriggerTCERSVinculoEmpresa
    Implements ITriggerTCE


    ''' <summary>
    ''' Returned to the host through HeightCamposTCE; Init sizes the frame to 800 independently of
    ''' this value.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400


    Private WithEvents mskTpVinculoDORVOLIX As SUControls.SUMask

    ''' <summary>
    ''' Created in Init on the host form's Controls6 and Nothing until then.
    ''' </summary>
    Private WithEvents fraInfoTCE As VB6Frame
    Private WithEvents lblTipoAtivo As VB6Label
    Private WithEvents cboTipo As VB6ComboBox


    ''' <summary>
    ''' Reference to the host form received in Init; WithEvents lets this class handle its events.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form

    Private locTabItens() As String

    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ''' <summary>
    ''' Discarding every keystroke keeps the combo text from being typed, so the chosen entry always
    ''' has an ItemData for Gravar to save.
    ''' </summary>
    Private Sub cboTipo_KeyPress(ByRef KeyAscii As Short) Handles cboTipo.KeyPress
        KeyAscii = 0
    End Sub

    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init


        FORM_ME = parForm

        ' The new frame is positioned 85 units below the bottom of picTabs.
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

        ' Form height grows by 800 + 100 = 900 so the frame fits beneath the tabs.
        parForm.Height += fraInfoTCE.Height + 100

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

        cboTipo = parForm.Controls6.Add("VB.ComboBox", "cboTipo", fraInfoTCE)
        With cboTipo
            .Appearance = 0
            .Top = 360
            .Left = (1200)
            .Width = 4300
            .Enabled = True
            .Visible = True
            ' ItemData 0 on the blank entry is the "no type" value that makes Gravar delete the
            ' row.
            .AddItem("", -1)
            .ItemData(.NewIndex) = 0

            ' Here ItemData happens to equal list position (1 at index 1, 2 at index 2), but Ler
            ' still looks codes up through ItemData.
            .AddItem("Agente Político", -1)
            .ItemData(.NewIndex) = 1

            .AddItem("Estagiário", -1)
            .ItemData(.NewIndex) = 2

        End With

    End Sub
    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' If the query can't be opened, the mouse pointer is reset and the combo is left unchanged.
    ''' </summary>
    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim objRecordset As DAORecordset

        If Not supCreateRecordset("SELECT CD_TIPO " & _
                              " FROM SELLEBEX_VINCULO_EMPREGATICIO" & _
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

            ' A stored code missing from the list leaves ListIndex at -1, e.g. a CD_TIPO of 3
            ' selects nothing.
            DefinirComboBoxIndexPorItemData(cboTipo, objRecordset("CD_TIPO").Value)
        Else
            ' With no row for this link, the blank entry is shown.
            cboTipo.ListIndex = 0
        End If

        objRecordset.Close()
    End Sub


    ''' <summary>
    ''' parIncluir is ignored; whether the SELECT finds a row decides INSERT or UPDATE. A recordset
    ''' that can't be opened returns the default False, and a runtime error returns False through
    ''' Gravar_Erro.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim objRecordset As DAORecordset
        Dim mvarSQL As String
        Dim lErro As Boolean
        mvarSQL = ""

        lErro = False

        On Error GoTo Gravar_Erro

        ' Blank choice, ItemData 0, deletes the row instead of storing 0.
        If cboTipo.ItemData(cboTipo.ListIndex) < 1 Then
            If clsTriggerTCE_Excluir(parParametros) = False Then Return False
            Return True
        End If

        mvarSQL = "SELECT * " & _
                  "FROM SELLEBEX_VINCULO_EMPREGATICIO " & _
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

        ' Example: link 123 with "Estagiário" selected and no existing row builds "INSERT ...
        ' VALUES (123,2)".
        If objRecordset.EOF Then
            mvarSQL = "INSERT INTO SELLEBEX_VINCULO_EMPREGATICIO (" & _
                      "CD_VINCULO_EMPREGATICIO," & _
                      "CD_TIPO" & _
                      ") VALUES ("
            mvarSQL = mvarSQL & parParametros.FieldByName("cdVinculoEmpregaticio").Value
            mvarSQL = mvarSQL & "," & cboTipo.ItemData(cboTipo.ListIndex) & ")"
        Else
            mvarSQL = "UPDATE SELLEBEX_VINCULO_EMPREGATICIO SET "
            mvarSQL = mvarSQL & " CD_TIPO = " & cboTipo.ItemData(cboTipo.ListIndex)
            mvarSQL = mvarSQL & " WHERE CD_VINCULO_EMPREGATICIO = " & parParametros.FieldByName("cdVinculoEmpregaticio").Value
        End If

        ' No recordset argument, so the statement is executed as an action query.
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
    ''' Returns True unless the DELETE can't be run or raises an error, in which case Gravar also
    ''' returns False.
    ''' </summary>
    Private Function clsTriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        clsTriggerTCE_Excluir = True

        On Error GoTo DeleteErro

        glbSQL = "DELETE * FROM SELLEBEX_VINCULO_EMPREGATICIO" & _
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
    ''' Index 0 is the blank entry with ItemData 0.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm

        cboTipo.ListIndex = 0

    End Sub

    Public Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)

    End Sub


    ''' <summary>
    ''' Selects the first entry whose ItemData, converted to text, equals the trimmed value.
    ''' Resetting to -1 first means an unmatched value leaves no selection, e.g. " 2" trims to "2"
    ''' and selects "Estagiário".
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
