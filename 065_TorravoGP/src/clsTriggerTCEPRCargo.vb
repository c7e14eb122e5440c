' Adds an "Informações para o TCE" tab to the host form and keeps two code columns of TCPR_CARGO
' in step with it for the cargo named by the CdCargo parameter. Init must run before anything
' else, because it enlarges the form, creates the tab and the two combo boxes, and fills their
' lists; every other member reads or writes those combos. Ler turns stored codes into list
' positions, Gravar writes the selected ItemData codes back with an INSERT or UPDATE, and Excluir
' deletes the row. All three build their SQL in the shared glbSQL and run it through
' supCreateRecordset, reading results from glbSnapShot.
Option Explicit On
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms

Public Class clsTriggerTCEPRCargo
    Implements ITriggerTCE

    'Altura da parte de campos que fica no rodapé da tela.
    Const HEIGHT_CAMPOS_TCE As Short = 400

#Region "Criação dos Controles"

    ''' <summary>
    ''' Set in Init to the tab that IncluirNovaAba has just selected, and used as the container for
    ''' all four added controls.
    ''' </summary>
    Private WithEvents picTCE As System.Windows.Forms.TabPage

    Private WithEvents lblFuncaoEspecial As VB6Label
    Private WithEvents cboFuncaoEspecial As VB6ComboBox
    Private WithEvents lblFormaIngresso As VB6Label
    Private WithEvents cboFormaIngresso As VB6ComboBox

    Private WithEvents picTabs As SUTab
    Private WithEvents picDados As VB6PictureBox
    Private WithEvents picFuncoes As VB6PictureBox
    Private WithEvents FORM_ME As VB6Form

    Dim currentTabIndex As Short
#End Region
    Dim locCdCargo As Short

    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm

        'Cria uma nova aba Tabs Informações para o TCE
        IncluirNovaAba(FORM_ME)

        ' These lookups assume the host form already has controls named picDados and picFuncoes;
        ' picTabs is fetched inside IncluirNovaAba.
        picDados = parForm.Controls6.Item("picDados")
        picFuncoes = parForm.Controls6.Item("picFuncoes")

        '*** AJUSTE DO TAMANHO DO FORMULÁRIO ***
        With FORM_ME
            ' The form, the tab strip and picDados all grow by the same 400 units, so the new tab
            ' has room without the existing layout being squeezed.
            .Height += HEIGHT_CAMPOS_TCE

            'Aumenta o TAB para poder receber os novos campos
            With picTabs
                .Height += HEIGHT_CAMPOS_TCE
            End With

            'Aumenta o PictureBox dos DADOS para poder receber os novos campos
            With picDados
                .Height += HEIGHT_CAMPOS_TCE
            End With
        End With

        ' This works only because IncluirNovaAba, called above, has made the new last tab the
        ' selected one; calling it after this line would place the controls on whatever tab was
        ' selected before.
        picTCE = picTabs.SelectedTab

        lblFuncaoEspecial = parForm.Controls6.Add("VB.Label", "lblFuncaoEspecial", picTCE)
        With lblFuncaoEspecial
            .Caption = "Código da Função Especial:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbLeftJustify
            .Top = 100
            .Left = 0
            .Width = 2000
            .Height = 255
            .Visible = True
            .AutoSize = True
        End With

        cboFuncaoEspecial = parForm.Controls6.Add("VB.ComboBox", "cboFuncaoEspecial", picTCE)
        With cboFuncaoEspecial
            .Top = 80
            .Left = 2100
            .Width = 2300
            .Enabled = True
            .Visible = True
            ' Item 0 is blank with ItemData 0, so "no special function" is stored as 0; the order
            ' of the four coded items must match the Select Case in Ler.
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Conselheiro Tutelar")
            .ItemData(.NewIndex) = 2147483644
            .AddItem("Estagiário")
            .ItemData(.NewIndex) = 2147483643
            .AddItem("Jovem Aprendiz")
            .ItemData(.NewIndex) = 2147483642
            .AddItem("Outro Tipo de Conselheiro")
            .ItemData(.NewIndex) = 2147483641
            ' Starts on the blank item, so a new cargo saved without touching the combo writes 0.
            .ListIndex = 0
        End With

        lblFormaIngresso = parForm.Controls6.Add("VB.Label", "lblFormaIngresso", picTCE)
        With lblFormaIngresso
            .Caption = "Forma de Ingresso:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 500
            .Left = 50
            .Width = 2000
            .Height = 255
            .Visible = True
        End With

        cboFormaIngresso = parForm.Controls6.Add("VB.ComboBox", "cboFormaIngresso", picTCE)
        With cboFormaIngresso
            .Top = 480
            .Left = 2100
            .Width = 2300
            .Enabled = True
            .Visible = True
            .AddItem("")
            ' As with the other combo, the blank item stores 0 and "Mandato Eletivo" stores 13;
            ' Ler checks for exactly 13 to select index 1.
            .ItemData(.NewIndex) = 0
            .AddItem("Mandato Eletivo")
            .ItemData(.NewIndex) = 13
            .ListIndex = 0
        End With

    End Sub

#Region "Eventos para controles"

    Private Sub cboFuncaoEspecial_KeyPress(ByRef KeyAscii As Short) Handles cboFuncaoEspecial.KeyPress
        ' Discards every typed character, so the value can change only by picking from the list,
        ' and Gravar always finds a valid ItemData.
        KeyAscii = 0
    End Sub

    Private Sub cboFuncaoEspecial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboFuncaoEspecial.KeyDown
        ' Cancels key-down handling too, including navigation keys.
        KeyCode = 0
    End Sub

    Private Sub cboFormaIngresso_KeyPress(ByRef KeyAscii As Short) Handles cboFormaIngresso.KeyPress
        KeyAscii = 0
    End Sub

    Private Sub cboFormaIngresso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboFormaIngresso.KeyDown
        KeyCode = 0
    End Sub
#End Region

    '---------------------------------------------------------------------------------------
    ' Procedure : ITriggerTCE_HeightCamposTCE
    ' DateTime  : 15/08/2008
    ' Purpose   : Responsável por retornar o valor da constante que possui o tamanho dos 
    '           : Campos relacionados ao TCE. Usado na manutenção de Funcionários
    '---------------------------------------------------------------------------------------
    '
    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        ITriggerTCE_HeightCamposTCE = HEIGHT_CAMPOS_TCE
    End Function

    Private Sub ITriggerTCE_Ler(ByVal parParametros As clsContainer) Implements ITriggerTCE.Ler

        ' Val reads leading digits and stops at the first non-digit, so "12abc" gives 12 and a
        ' non-numeric value gives 0.
        locCdCargo = Val(parParametros.FieldByName("CdCargo").AsString)

        glbSQL = "SELECT TCPR_CARGO.*  "
        glbSQL = glbSQL & " FROM TCPR_CARGO  "
        glbSQL = glbSQL & " WHERE CD_CARGO = " & Val(parParametros.FieldByName("CdCargo").AsString)

        'Caso não conseguiu criar o Recordset, abandona a função
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma) Then
            ' On failure the cursor is reset and the combos keep their previous contents, because
            ' LimparForm has not yet run.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Clears the displayed text first; the branches below then always set ListIndex, so the
        ' form never keeps values from another cargo.
        Call clsTriggerTCE_LimparForm()

        'Carrega os dados de TCE de Cargo
        If Not glbSnapShot.EOF() Then

            ' Reverses the ItemData set in Init: for example, a stored 2147483643 selects index 2
            ' ("Estagiário").
            Select Case glbSnapShot("CD_FUNCAO_ESPECIAL").Value
                Case 2147483644
                    Me.cboFuncaoEspecial.ListIndex = 1
                Case 2147483643
                    Me.cboFuncaoEspecial.ListIndex = 2
                Case 2147483642
                    Me.cboFuncaoEspecial.ListIndex = 3
                Case 2147483641
                    Me.cboFuncaoEspecial.ListIndex = 4
                ' Any other stored value, including 0, falls back to the blank item.
                Case Else
                    Me.cboFuncaoEspecial.ListIndex = 0
            End Select

            If glbSnapShot("CD_CARGO_ELETIVO").Value = 13 Then
                cboFormaIngresso.ListIndex = 1
            Else
                cboFormaIngresso.ListIndex = 0
            End If
        Else
            Me.cboFuncaoEspecial.ListIndex = 0
            cboFormaIngresso.ListIndex = 0
        End If

        ' Closes the shared recordset before Gravar or Excluir reuse glbSnapShot.
        glbSnapShot.Close()

    End Sub

    Private Function ITriggerTCE_Critica(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica

        ' Performs no checks; every record is accepted.
        ITriggerTCE_Critica = True

    End Function

    Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar

        Dim GravarTCPR_FUNCAO As Boolean

        ' Starts out True and becomes False only through the error handler. If supCreateRecordset
        ' fails, the early Exit Function leaves the function result at its default value, False.
        GravarTCPR_FUNCAO = True

        On Error GoTo Err_ITriggerTCE_Gravar

        ' The first query only tests whether a row exists for this cargo, which decides between
        ' INSERT and UPDATE.
        glbSQL = "SELECT * FROM TCPR_CARGO WHERE CD_CARGO = " & Val(parParametros.FieldByName("CdCargo").AsString)

        'Caso não conseguiu criar o Recordset, abandona a função
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        'Se não encontrou registro com a chave nova, esta faltando incluir aqui
        If glbSnapShot.EOF Then

            glbSQL = "INSERT INTO TCPR_CARGO (  "
            glbSQL = glbSQL & "     CD_CARGO  "
            glbSQL = glbSQL & "     ,CD_FUNCAO_ESPECIAL  "
            glbSQL = glbSQL & "     ,CD_CARGO_ELETIVO  "
            glbSQL = glbSQL & "     )  "
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & Val(parParametros.FieldByName("CdCargo").AsString)
            ' Writes the ItemData of the selected item, so the blank choice stores 0.
            glbSQL = glbSQL & ", " & Val(cboFuncaoEspecial.ItemData(cboFuncaoEspecial.ListIndex))
            glbSQL = glbSQL & ", " & Val(cboFormaIngresso.ItemData(cboFormaIngresso.ListIndex))
            glbSQL = glbSQL & "  ) "
        Else
            'Se encontrou, segue a agenda
            glbSQL = "UPDATE TCPR_CARGO SET "
            ' Example: CdCargo "7", "Estagiário" and a blank ingress form produce "UPDATE
            ' TCPR_CARGO SET CD_FUNCAO_ESPECIAL = 2147483643, CD_CARGO_ELETIVO = 0 WHERE CD_CARGO
            ' = 7".
            glbSQL = glbSQL & " CD_FUNCAO_ESPECIAL = " & Val(cboFuncaoEspecial.ItemData(cboFuncaoEspecial.ListIndex))
            glbSQL = glbSQL & ", CD_CARGO_ELETIVO = " & Val(cboFormaIngresso.ItemData(cboFormaIngresso.ListIndex))
            glbSQL = glbSQL & " WHERE CD_CARGO = " & Val(parParametros.FieldByName("CdCargo").AsString)
        End If

        'Caso não conseguiu criar o Recordset, abandona a função
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaset, glbPlataforma) Then
            ' The statement is run as a dynaset request; a False result returns False without
            ' reaching the exit label.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

Exit_ITriggerTCE_Gravar:

        ' The single exit point for both the normal path and the error path, so the result
        ' reflects whether a runtime error occurred.
        ITriggerTCE_Gravar = GravarTCPR_FUNCAO

        Exit Function

Err_ITriggerTCE_Gravar:

        ' Any runtime error after On Error, such as a failed query, is turned into a False result
        ' instead of propagating.
        GravarTCPR_FUNCAO = False

        Resume Exit_ITriggerTCE_Gravar

    End Function

    Private Function ITriggerTCE_Excluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        Dim ExcluirTCPR_FUNCAO As Boolean

        ExcluirTCPR_FUNCAO = True

        On Error GoTo Err_ITriggerTCE_Excluir

        ' Deletes every TCPR_CARGO row for this cargo. It returns True when supCreateRecordset
        ' succeeds, and False when it fails or raises an error.
        glbSQL = "DELETE * FROM TCPR_CARGO WHERE CD_CARGO = " & Val(parParametros.FieldByName("CdCargo").AsString)

        'Caso não conseguiu criar o Recordset, abandona a função
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaset, glbPlataforma) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

Exit_ITriggerTCE_Excluir:

        ITriggerTCE_Excluir = ExcluirTCPR_FUNCAO

        Exit Function

Err_ITriggerTCE_Excluir:

        ExcluirTCPR_FUNCAO = False

        Resume Exit_ITriggerTCE_Excluir

    End Function

    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm

        ' Only the displayed text is cleared here; Ler selects the list entries afterwards.
        Me.cboFuncaoEspecial.Text = ""
        Me.cboFormaIngresso.Text = ""

    End Sub

#Region "Funções add pelo TriggerTCE para funcionar bem"

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ' Always reports the fields as valid.
        Return True
    End Function

    ''' <summary>
    ''' Evento(ByVal parParametros As clsContainer)
    ''' </summary>
    ''' <param name="parParametros"></param>
    ''' <remarks>
    ''' DateTime  : 11/11/2008
    ''' Purpose   : Sempre que a tela relacionar outra janela à ela ou vice versa, 
    '''             esta função será chamada para que as devidas ações sejam desencadeadas.
    ''' </remarks>
    Public Sub Evento(ByVal parParametros As clsContainer) Implements ITriggerTCE.Evento
    End Sub

    Public Sub IncluirNovaAba(ByVal parForm As VB6Form)
        ' The host form must contain a tab control named picTabs.
        Me.picTabs = parForm.Controls6("picTabs")

        ' Example: with 3 existing tabs, Tabs becomes 4 and the new tab takes index 3, which is
        ' captioned and selected below.
        picTabs.Tabs += 1
        ' Sets tabs per row to the tab count so every tab, including the new one, fits on a single
        ' row.
        picTabs.TabsPerRow = picTabs.Tabs
        picTabs.TabCaption(picTabs.Tabs - 1) = "Informações para o TCE"
        ' Selecting the new tab is what lets Init take it from SelectedTab.
        picTabs.Tab = picTabs.Tabs - 1
        currentTabIndex = picTabs.Tabs - 1
    End Sub

    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        ' For an Integer result, Nothing is returned as 0.
        Return Nothing
    End Function

#End Region

End Class
