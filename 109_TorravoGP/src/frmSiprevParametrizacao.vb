' This form edits the installation parameters kept in the SiprevInstalacao table: a numeric
' cdSIAFI code, a Poder choice, a Regime choice, and a plan code, plan name and plan start date.
' On load it fills the two combos with fixed items, clears the form, and copies the table's first
' row into the controls. Leave and click handlers validate fields and enable the Grava button.
' Grava writes the values back inside a transaction, as an INSERT when the table is empty and
' otherwise as an UPDATE. Combo positions and stored codes are offset by one: position n is stored
' as n+1, and no selection is stored as 0.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum
Imports Torravo.Visao.Constantes
Imports Torravo.Visao.ConversorFont

Friend Class frmSiprevParametrizacao
    Inherits frmBase
    ''' <summary>
    ''' Opened in Grava only to test whether the table already has a row; it is closed there before
    ''' the commit.
    ''' </summary>
    Dim snpSiprevInstalacao As VBLibrary.DAORecordset

    ''' <summary>
    ''' Built in InitializeComponents in the order given there, so index 0 is Label1_002 and index 2
    ''' is Label1_000.
    ''' </summary>
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        'Criar Controle Array
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_002, Label1_001, Label1_000})
        'Criar Controle Array
        Label7 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label7_001, Label7_000, Label7_011})
        Me.ObjectIsInitializing = False
    End Sub

''' <summary>
''' Grava is enabled only when the combo passes both the validity check and the filled check;
''' otherwise the button keeps its current state.
''' </summary>
Private Sub cboPoder_Leave() Handles cboPoder.Leave
    '-> Codigo do evento

    On Error GoTo TrataErro

    If Not modSULIB.supValidaCampo(cboPoder) Then
        Exit Sub
    End If

    If Not modSULIB.supCampoPreenchido(cboPoder) Then
        Exit Sub
    End If

    sbbButtonBar.ButtonEnabled("Grava") = True

    Exit Sub

TrataErro:
    supTrataErro(Err, "")

End Sub

Private Sub cboRegime_Leave() Handles cboRegime.Leave
    '-> Codigo do evento

    On Error GoTo TrataErro

    If Not modSULIB.supValidaCampo(cboRegime) Then
        Exit Sub
    End If

    If Not modSULIB.supCampoPreenchido(cboRegime) Then
        Exit Sub
    End If

    sbbButtonBar.ButtonEnabled("Grava") = True

    Exit Sub

TrataErro:
    supTrataErro(Err, "")

End Sub

''' <summary>
''' The three required fields are checked first, then authorization, and only then is the
''' transaction opened.
''' </summary>
Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    '-> Codigo do evento

    On Error GoTo TrataErro

    If mskcdSIAFI.Text = "" Then
        mskcdSIAFI.Text = " "
    End If

    If Not modSULIB.supCampoPreenchido(mskcdSIAFI) Then
        Exit Sub
    End If

    If Not modSULIB.supCampoPreenchido(cboPoder) Then
        Exit Sub
    End If

    If Not modSULIB.supCampoPreenchido(cboRegime) Then
        Exit Sub
    End If

    ' When authorization is refused, the cursor is reset and the handler leaves before any
    ' transaction starts.
    If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End If

    supBeginTrans()

    glbSQL = "SiprevInstalacao"

    ' The table is opened by name alone, so EOF means it holds no row at all; that case chooses
    ' INSERT over UPDATE.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpSiprevInstalacao) Then
        Exit Sub
    End If

    If snpSiprevInstalacao.EOF Then

        glbSQL = "INSERT INTO "
        glbSQL = glbSQL & "SiprevInstalacao ("
        glbSQL = glbSQL & "cdSiafi, "
        glbSQL = glbSQL & "cdPoder, "
        glbSQL = glbSQL & "cdRegime, "
        glbSQL = glbSQL & "cdPlano, "
        glbSQL = glbSQL & "nmPlano, "
        glbSQL = glbSQL & "dtInicioPlano, "
        glbSQL = glbSQL & "inQuebraLotacao) VALUES ("
        ' Val reads the leading digits of the text, so "123" gives 123 and text with no digits
        ' gives 0.
        glbSQL = glbSQL & CLng(Val(mskcdSIAFI.Text)) & ", "

        ' Combo positions 0..3 become codes 1..4; for example, Legislativo at position 1 is stored
        ' as 2. Position -1 (nothing chosen) stores 0.
        Select Case cboPoder.ListIndex
            Case 0
                glbSQL = glbSQL & "1,"
            Case 1
                glbSQL = glbSQL & "2,"
            Case 2
                glbSQL = glbSQL & "3,"
            Case 3
                glbSQL = glbSQL & "4,"
            Case Else
                glbSQL = glbSQL & "0,"
        End Select

        ' Regime positions 0..2 become codes 1..3, and no selection stores 0.
        Select Case cboRegime.ListIndex
            Case 0
                glbSQL = glbSQL & "1,"
            Case 1
                glbSQL = glbSQL & "2,"
            Case 2
                glbSQL = glbSQL & "3,"
            Case Else
                glbSQL = glbSQL & "0,"
        End Select

        ' Text values pass through supDuplicaAspas and are then wrapped in Chr(34) double quotes.
        glbSQL = glbSQL & "" & Chr(34) & modSULIB.supDuplicaAspas(txtCodigoPlano.Text) & Chr(34) & ","
        glbSQL = glbSQL & "" & Chr(34) & modSULIB.supDuplicaAspas(txtNmPlano.Text) & Chr(34) & ","
        ' The date is written as month/day/year between # signs, so a day 5 in month 3 is written
        ' as 03/05/yyyy.
        glbSQL = glbSQL & "#" & VBLibrary.VB6Methods.Format6(mskdtinicioPlano.Text, "mm/dd/yyyy", 0, 0) & "#,"
        ' inQuebraLotacao is set to 0 on insert, and the UPDATE branch never changes it.
        glbSQL = glbSQL & "0) "
    Else

        ' The statement has no WHERE clause, so it rewrites every row of the table.
        glbSQL = "UPDATE SiprevInstalacao SET "
        glbSQL = glbSQL & "cdSiafi = " & CLng(Val(mskcdSIAFI.Text)) & ", "

        glbSQL = glbSQL & "cdPoder = "

        Select Case cboPoder.ListIndex
            Case 0
                glbSQL = glbSQL & "1,"
            Case 1
                glbSQL = glbSQL & "2,"
            Case 2
                glbSQL = glbSQL & "3,"
            Case 3
                glbSQL = glbSQL & "4,"
            Case Else
                glbSQL = glbSQL & "0,"
        End Select

        glbSQL = glbSQL & "cdRegime = "

        Select Case cboRegime.ListIndex
            Case 0
                glbSQL = glbSQL & "1,"
            Case 1
                glbSQL = glbSQL & "2,"
            Case 2
                glbSQL = glbSQL & "3,"
            Case Else
                glbSQL = glbSQL & "0,"
        End Select

        glbSQL = glbSQL & " cdPlano = " & Chr(34) & modSULIB.supDuplicaAspas(txtCodigoPlano.Text) & Chr(34) & ","
        glbSQL = glbSQL & " nmPlano = " & Chr(34) & modSULIB.supDuplicaAspas(txtNmPlano.Text) & Chr(34) & ","
        glbSQL = glbSQL & " dtInicioPlano = #" & VBLibrary.VB6Methods.Format6(mskdtinicioPlano.Text, "mm/dd/yyyy", 0, 0) & "#"


    End If

    ' The built statement is run through supCreateRecordset, and a failure rolls back the open
    ' transaction.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        supRollback()
        Exit Sub
    End If

    supLogAtualizacao(sbbButtonBar.Menu, "ALT SiprevInstalacao")

    snpSiprevInstalacao.Close()

    supCommitTrans()

    ' After a successful commit, Grava is disabled again until a field handler re-enables it.
    sbbButtonBar.ButtonEnabled("Grava") = False

    sbbButtonBar.ClosingMessage = False

    Exit Sub

' A supVerificaErro result of 1 retries the failing statement with Resume, 2 clears the form, and
' any other result just leaves the handler.
TrataErro:
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Select Case supVerificaErro(Err)
        Case 1
            Resume
        Case 2
            supLimpaForm(Me)
            Exit Sub
        Case Else
            Exit Sub
    End Select

End Sub

''' <summary>
''' Combo items must be added in this order, because list position determines the stored code. The
''' form is cleared before leitura so that the controls start empty when no row exists.
''' </summary>
Private Sub Form_Load()
    ' -> Esta rotina é executada quando o programa entra em execução.
    Try
        modGPLIB.ajustaPropriedadesPadrao(Me)

        With cboPoder

            '-> Insere os tipos em um combo.
            .AddItem("1 - Executivo", -1)
            .AddItem("2 - Legislativo", -1)
            .AddItem("3 - Judiciário", -1)
            .AddItem("4 - Ministério Público", -1)

        End With

        With cboRegime

            '-> Insere os tipos em um combo.
            .AddItem("1 - Regime Próprio dos Servidores Civis", -1)
            .AddItem("2 - Regime Próprio dos Militares", -1)
            .AddItem("3 - Regime Geral de Previdência Social", -1)

        End With

        Call modGPLIB.LimpaFormNovo(Me)

        leitura()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

Private Sub Form_Unload(ByRef Cancel As Short)

End Sub

''' <summary>
''' Clears only the code box and the Poder choice, after DoEvents6 lets pending window messages run.
''' </summary>
Private Sub Inicializacao_de_Campos()

    VBLibrary.VB6Methods.DoEvents6()

    mskcdSIAFI.Text = ""
    cboPoder.ListIndex = -1


End Sub

''' <summary>
''' Resets all six inputs; a ListIndex of -1 leaves a combo with no item selected.
''' </summary>
Private Sub Limpa_form()

    On Error GoTo TrataErro

    mskcdSIAFI.Text = ""
    cboPoder.ListIndex = -1
    cboRegime.ListIndex = -1
    txtCodigoPlano.Text = ""
    txtNmPlano.Text = ""
    mskdtinicioPlano.Text = ""

    Exit Sub

TrataErro:
    supTrataErro(Err, Nothing)

End Sub

''' <summary>
''' supCreateRecordset is called without a recordset argument, and the rows are then read through
''' glbSnapShot. Only the first row is used, and an empty table leaves the fields as cleared.
''' </summary>
Private Sub leitura()
    glbSQL = "SELECT * FROM siprevInstalacao"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Exit Sub
    End If

    cboPoder.ListIndex = -1

    If Not glbSnapShot.EOF Then

        mskcdSIAFI.Text = glbSnapShot("cdSIAFI").Value
        txtCodigoPlano.Text = glbSnapShot("cdPlano").Value
        txtNmPlano.Text = glbSnapShot("nmPlano").Value
        mskdtinicioPlano.Text = glbSnapShot("dtInicioPlano").Value

        ' This reverses the save mapping, so stored code 3 selects position 2; an unknown code
        ' leaves nothing selected.
        Select Case glbSnapShot("cdPoder").Value
            Case 1 ' Executivo
                cboPoder.ListIndex = 0
            Case 2 ' legislativo
                cboPoder.ListIndex = 1
            Case 3 ' Judiciario
                cboPoder.ListIndex = 2
            Case 4 ' Min Publico
                cboPoder.ListIndex = 3
            Case Else
                cboPoder.ListIndex = -1
        End Select

        Select Case glbSnapShot("cdRegime").Value
            Case 1 ' Servidores Civis
                cboRegime.ListIndex = 0
            Case 2 ' Militares
                cboRegime.ListIndex = 1
            Case 3 ' CLT
                cboRegime.ListIndex = 2
            Case Else
                cboRegime.ListIndex = -1
        End Select

    End If
    glbSnapShot.Close()

End Sub

''' <summary>
''' Setting KeyAscii to 0 discards the key, so only the digits 0 to 9 reach the box.
''' </summary>
Private Sub mskcdSIAFI_KeyPress(ByRef KeyAscii As Short) Handles mskcdSIAFI.KeyPress
    '-> Codigo do Evento

    On Error GoTo TrataErro

    If Not (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Then
        KeyAscii = 0
    End If

    Exit Sub

TrataErro:
    supTrataErro(Err, Nothing)

End Sub

Private Sub mskcdSIAFI_Leave() Handles mskcdSIAFI.Leave
    '-> Codigo do evento

    On Error GoTo TrataErro

    If Not supValidaCampo(mskcdSIAFI) Then
        Exit Sub
    End If

    If Not modSULIB.supCampoPreenchido(mskcdSIAFI) Then
        Exit Sub
    End If

    ' If the box is still empty after both checks, it is set to "0".
    If mskcdSIAFI.Text = "" Then
        mskcdSIAFI.Text = "0"
    End If

    sbbButtonBar.ButtonEnabled("Grava") = True

    Exit Sub

TrataErro:
    supTrataErro(Err, "")

End Sub

''' <summary>
''' A failure in either date check returns focus to the box and leaves Grava unchanged.
''' </summary>
Private Sub mskdtinicioPlano_Leave() Handles mskdtinicioPlano.Leave
    '-> Codigo do evento

    On Error GoTo TrataErro

    If Not supValidaCampo(mskdtinicioPlano) Then
        Exit Sub
    End If

    If Not VBLibrary.VB6Methods.IsDate6(mskdtinicioPlano.Text) Then
        supSMsgBox("Data inválida", vbExclamation + vbOKOnly)
        supVoltaCampo(mskdtinicioPlano)
        Exit Sub
    End If

    '-> Executa verificacoes

    If Not modGPLIB.ValidaData(mskdtinicioPlano) Then
        supVoltaCampo(mskdtinicioPlano)
        Exit Sub
    End If

    sbbButtonBar.ButtonEnabled("Grava") = True

    Exit Sub

TrataErro:
    supTrataErro(Err, "")

End Sub

''' <summary>
''' Grava is disabled before the fields are cleared, and focus then returns to the code box.
''' </summary>
Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    '-> Codigo do evento

    On Error GoTo TrataErro

    sbbButtonBar.ButtonEnabled("Grava") = False

    Limpa_form()

    supVoltaCampo(mskcdSIAFI)

    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Exit Sub

TrataErro:
    supTrataErro(Err, "")

End Sub


''' <summary>
''' Unlike the combos, only validity is checked here, so an empty plan code can still enable Grava.
''' </summary>
Private Sub txtCodigoPlano_Leave() Handles txtCodigoPlano.Leave
    '-> Codigo do evento

    On Error GoTo TrataErro

    If Not supValidaCampo(txtCodigoPlano) Then
        Exit Sub
    End If

    sbbButtonBar.ButtonEnabled("Grava") = True

    Exit Sub

TrataErro:
    supTrataErro(Err, "")

End Sub

Private Sub txtNmPlano_Leave() Handles txtNmPlano.Leave
    '-> Codigo do evento

    On Error GoTo TrataErro

    If Not supValidaCampo(txtNmPlano) Then
        Exit Sub
    End If

    sbbButtonBar.ButtonEnabled("Grava") = True

    Exit Sub

TrataErro:
    supTrataErro(Err, "")

End Sub

    ''' <summary>
    ''' Clicking the code box enables Grava without any validation.
    ''' </summary>
    Private Sub mskcdSIAFI_Click() Handles mskcdSIAFI.Click

        ' -> habilita o botão grava
        sbbButtonBar.ButtonEnabled("Grava") = True

    End Sub


End Class
