' Adds a TCE dependency-degree combo to a host form and stores its choice in GRAUDEPENDENCIA_TCE,
' keyed by the form's CdGrauDependenciaGP. Init must run first: it keeps the form, moves
' txtdsGrauDependencia and mskGrauDependenciaES, and creates the label and combo whose events this
' class handles. Ler sets the combo from the table, Critica and the Leave handler refuse a blank
' choice, Gravar inserts or updates the row and Excluir deletes it. Other interface members here
' are empty or return a fixed True or 0.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Friend Class clsTriggerTCEMGGrauDependencia
    Implements ITriggerTCE

    Private WithEvents lblGrauDependencia As VB6Label
    Private WithEvents cmbGrauDependencia As VB6ComboBox
    ''' <summary>
    ''' Host form set by Init; MudaPosicaoCampoTCEMG and the SelectedValueChanged handler look up
    ''' its controls by name through it, so both need Init to have run.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form

    Public Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs() As String)

    End Sub

    Public Sub Evento(ByVal parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    Public Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE

    End Function

    Private Sub cboFormaIngressoTCE_KeyDown(ByRef KeyCode As Short, ByVal Shift As Short)

      ' Zeroing the ByRef KeyCode discards the key for the caller; the KeyPress handlers below do
      ' the same with KeyAscii.
      KeyCode = 0

    End Sub

    Private Sub cboFormaIngressoTCE_KeyPress(ByRef KeyAscii As Short)

      KeyAscii = 0

    End Sub

    Private Sub cboTipoFundamentacaoBeneficiarioTCE_KeyDown(ByRef KeyCode As Short, ByVal Shift As Short)

      KeyCode = 0

    End Sub

    Private Sub cboTipoFundamentacaoBeneficiarioTCE_KeyPress(ByRef KeyAscii As Short)

      KeyAscii = 0

    End Sub

    Private Sub cboContagemTempoTCE_KeyDown(ByRef KeyCode As Short, ByVal Shift As Short)

      KeyCode = 0

    End Sub

    Private Sub cboContagemTempoTCE_KeyPress(ByRef KeyAscii As Short)

      KeyAscii = 0

    End Sub

    Private Sub cboTipoBeneficiarioTCE_KeyDown(ByRef KeyCode As Short, ByVal Shift As Short)

      KeyCode = 0

    End Sub

    Private Sub cboTipoBeneficiarioTCE_KeyPress(ByRef KeyAscii As Short)

      KeyAscii = 0

    End Sub

    Private Sub cmbGrauDependencia_Leave() Handles cmbGrauDependencia.Leave

      ' ListIndex -1 means nothing is selected and 0 is the blank first item, so both count as no
      ' choice, the same test Critica uses.
      If cmbGrauDependencia.ListIndex = -1 Or cmbGrauDependencia.ListIndex = 0 Then
        Call supSMsgBox("Informe o campo Tipo do Grau de Dependência TCE", vbExclamation)
        Call supVoltaCampo(cmbGrauDependencia)
        Exit Sub
      End If

    End Sub

    Private Sub cmbGrauDependencia_SelectedValueChanged() Handles cmbGrauDependencia.SelectedValueChanged

    Dim lMask As SUMask

      lMask = CType(FORM_ME.Controls6("txtdsGrauDependencia"), SUMask)
      With lMask
        ' Item 11 is "11 - Outras situações", since each item's position equals its code; choosing
        ' it relabels the description field and clears its text, while any other choice restores
        ' the plain caption and keeps the text.
        If cmbGrauDependencia.ListIndex = 11 Then
          .Caption = "Descrição TCE:"
          .Text = ""
        Else
          .Caption = "Descrição:"
        End If
      End With

    End Sub

    Private Sub MudaPosicaoCampoTCEMG()

    Dim lControl As Control
    Dim lMask As SUMask

      lMask = CType(FORM_ME.Controls6("txtdsGrauDependencia"), SUMask)
      lControl = CType(FORM_ME.Controls6("mskGrauDependenciaES"), SUMask)

      ' Places the description field and mskGrauDependenciaES below the new combo and gives them
      ' tab order 7 and 8, right after the combo's 6.
      With lMask
        .Location = New Point(192, 110)
        .TabIndex = 7
      End With

      With lControl
        .Location = New Point(20, 136)
        .TabIndex = 8
      End With

    End Sub

    Public Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init

      ' Stored first because MudaPosicaoCampoTCEMG, called next, reads controls through FORM_ME.
      FORM_ME = parForm

      Call MudaPosicaoCampoTCEMG()

      FORM_ME.Height = 3105

      ' Creating the controls at runtime and assigning them to the WithEvents fields connects the
      ' Leave and SelectedValueChanged handlers of this class.
      lblGrauDependencia = CType(parForm.Controls6.Add("VB.Label", "lblGrauDependencia", FORM_ME), VB6Label)
      With lblGrauDependencia
        .Visible = True
        .Caption = "Tipo do Grau de Dependência TCE:"
        .Top = 1300
        .Left = 1090
        .Width = 2235
        .Height = 195
        .AutoSize = True
        .TabIndex = 230
      End With

      cmbGrauDependencia = CType(parForm.Controls6.Add("VB.Combobox", "cmbGrauDependencia", FORM_ME), VB6ComboBox)
      With cmbGrauDependencia
        .Visible = True
        .Top = 1250
        .Left = 3780
        .Width = 2500
        .TabIndex = 6

        ' Each item's ItemData equals its list position (blank is 0, "1 - Filho(a)" is 1, up to
        ' 11), which Ler relies on when it sets ListIndex straight from the stored code.
        .AddItem("")
        .ItemData(.NewIndex) = 0

        .AddItem("1 - Filho(a)")
        .ItemData(.NewIndex) = 1

        .AddItem("2 - Neto(a)")
        .ItemData(.NewIndex) = 2

        .AddItem("3 - Cônjuge")
        .ItemData(.NewIndex) = 3

        .AddItem("4 - Filho(a) inválido")
        .ItemData(.NewIndex) = 4

        .AddItem("5 - Mãe")
        .ItemData(.NewIndex) = 5

        .AddItem("6 - Pai")
        .ItemData(.NewIndex) = 6

        .AddItem("7 - Viúvo(a)")
        .ItemData(.NewIndex) = 7

        .AddItem("8 - Companheiro (a)")
        .ItemData(.NewIndex) = 8

        .AddItem("9 - Enteado(a)")
        .ItemData(.NewIndex) = 9

        .AddItem("10 - Tutelado/curatelado(a)")
        .ItemData(.NewIndex) = 10

        .AddItem("11 - Outras situações")
        .ItemData(.NewIndex) = 11

      End With

    End Sub

    Public Sub Ler(ByVal parParametros As clsContainer) Implements ITriggerTCE.Ler

      Dim lc As clsContainer
      Dim lsSQL As String
      Dim liCdGrauDependenciaGP As Integer

      lc = New clsContainer

      lsSQL = "SELECT * "

      ' The GP dependency code from the host selects the mapping row in GRAUDEPENDENCIA_TCE.
      liCdGrauDependenciaGP = parParametros.Fields("CdGrauDependenciaGP").AsInteger

      lsSQL = lsSQL & " FROM GRAUDEPENDENCIA_TCE "
      lsSQL = lsSQL & " WHERE " & _
                      "CdGrauDependenciaGP = " & liCdGrauDependenciaGP

      Call lc.LoadFromSQL(lsSQL, glbDataBaseODBC)

      ' With no stored mapping, only the mouse pointer is reset and the combo keeps whatever it
      ' already shows.
      If lc.Count = 0 Then
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      ' Reset to blank before applying the stored code, so a stored 0 leaves it blank; for
      ' example, a stored code 3 gives ListIndex 3, "3 - Cônjuge".
      Call LimparForm()

      If lc.Fields("CdGrauDependenciaTCE").AsInteger <> 0 Then
        cmbGrauDependencia.ListIndex = lc.Fields("CdGrauDependenciaTCE").AsInteger
      End If

    End Sub

    Private Function Ehinclusao(ByVal parCdGrauDependenciaGP As Integer) As Boolean
    '***************************************************************************
    ' Funcao           : Ehinclusao
    '***************************************************************************

      Dim lc As clsContainer
      Dim lsSQL As String

      lc = New clsContainer
      lsSQL = "SELECT CdGrauDependenciaTCE from GRAUDEPENDENCIA_TCE " & _
              "WHERE CdGrauDependenciaGP = " & parCdGrauDependenciaGP
      Call lc.LoadFromSQL(lsSQL, glbDataBaseODBC)

      ' True when no row exists yet for this GP code, which makes Gravar insert rather than
      ' update.
      Ehinclusao = (lc.Count = 0)

    End Function

    Public Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
    '***************************************************************************
    ' Funcao           : Gravar
    ' Funcoes chamadas : supExecutaSQL
    '***************************************************************************

      Dim lsSQL As String = ""
      Dim liCdGrauDependenciaTCE As Integer
      Dim liCdGrauDependenciaGP As Integer

      liCdGrauDependenciaGP = parParametros.Fields("CdGrauDependenciaGP").AsInteger
      ' The TCE code is the selected item's ItemData; for example, "9 - Enteado(a)" at index 9
      ' gives 9.
      liCdGrauDependenciaTCE = cmbGrauDependencia.ItemData(cmbGrauDependencia.ListIndex)

      Gravar = True

      ' The caller's parIncluir is replaced by this lookup, so insert or update depends only on
      ' whether a row already exists for the GP code.
      parIncluir = Ehinclusao(liCdGrauDependenciaGP)

      If parIncluir Then
        lsSQL = "INSERT INTO GRAUDEPENDENCIA_TCE (CdGrauDependenciaTCE,CdGrauDependenciaGP) VALUES (" & liCdGrauDependenciaTCE & "," & liCdGrauDependenciaGP & ")"
      Else

        lsSQL = "      UPDATE GRAUDEPENDENCIA_TCE "
        lsSQL = lsSQL & "  SET CdGrauDependenciaTCE = " & liCdGrauDependenciaTCE
        lsSQL = lsSQL & " WHERE CdGrauDependenciaGP = " & liCdGrauDependenciaGP

      End If

      ' Gravar stays True unless supExecutaSQL reports failure.
      If Not supExecutaSQL(lsSQL, , glbDataBaseODBC) Then
        Gravar = False
      End If

    End Function

    Public Function Excluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

      Dim liCdGrauDependenciaGP As Integer

      liCdGrauDependenciaGP = parParametros.Fields("CdGrauDependenciaGP").AsInteger

      Excluir = True

      ' Removes the mapping for this GP code; Excluir returns False only when supExecutaSQL fails.
      If Not supExecutaSQL("DELETE * FROM GRAUDEPENDENCIA_TCE WHERE CdGrauDependenciaGP = " & parParametros.FieldByName("CdGrauDependenciaGP").AsInteger, , glbDataBaseODBC) Then
        Excluir = False
        Exit Function
      End If

    End Function

    Public Sub LimparForm() Implements ITriggerTCE.LimparForm

        ' Index 0 is the blank item, which Critica and the Leave handler treat as no selection.
        cmbGrauDependencia.ListIndex = 0

    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos

      ValidarCampos = True

    End Function

    Private Function Critica(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica

      Critica = True

      ' Blocks saving with no TCE degree chosen: shows the warning, hands the combo to
      ' supVoltaCampo and returns False.
      If cmbGrauDependencia.ListIndex = -1 Or cmbGrauDependencia.ListIndex = 0 Then
        Call supSMsgBox("Informe o campo Tipo do Grau de Dependência TCE", vbExclamation)
        Call supVoltaCampo(cmbGrauDependencia)
        Critica = False
        Exit Function
      End If

    End Function

    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid

      PodeInserirExcluirLinhaNoGrid = True

    End Function

    Public Function CriticaExcluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir

      CriticaExcluir = True

    End Function

    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos

      CarregaSituacaoIntervalos = True

    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela

      BuscaTipoAfastamentoTela = 0 'Tipos de Afastamento Nao Impelmentado

    End Function
End Class
