' Lets the user pick a pension fund type from the TipoFundoPrevidencia table and launch the
' executable registered for it. Form_Load fills the combo with every description. Leaving the
' combo looks up that description's NmExecutavel and shows it in LblNmExecutavel. The Executa
' button then passes that caption to Chama_Modulo. snpInstalacao is reused by both queries and
' closed after each one.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrGeraFundo
    Inherits SUControlador

    ''' <summary>
    ''' Shared by Form_Load and cboTipoFundo_Leave; each opens it read-only and closes it before
    ''' returning normally.
    ''' </summary>
    Dim snpInstalacao As DAORecordset

#Region " Propriedades da tela "

    Public WithEvents cboTipoFundo As ISUComboBox

    Public WithEvents LblNmExecutavel As ISULabel

    Public WithEvents sbbButtonBar As ISUButtonBar

#End Region

    Public Sub cboTipoFundo_Enter()
        On Error GoTo TratarErro

        ' Entering the combo with nothing chosen selects the first fund, so Leave normally finds a
        ' selection.
        If cboTipoFundo.ListIndex = -1 Then cboTipoFundo.ListIndex = 0

        Exit Sub

TratarErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cboTipoFundo_Leave()
        On Error GoTo TratarErro

        ' An empty selection keeps focus on the combo and skips the lookup.
        If cboTipoFundo.ListIndex = -1 Then
            supSMsgBox("Indique um Fundo Previdência!", vbExclamation)
            supVoltaCampo(cboTipoFundo)
            Exit Sub
        End If

        glbSQL = "Select NmExecutavel from TipoFundoPrevidencia"
        ' supDuplicaAspas doubles the quotes in the description because it is embedded in a
        ' double-quoted SQL literal.
        glbSQL = glbSQL & " where dsFundoPrevidencia = """ & supDuplicaAspas(cboTipoFundo.Text) & """"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enmReadOnly, glbPlataforma, snpInstalacao) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' If no row matches, the label keeps whatever executable was shown before.
        If Not snpInstalacao.EOF Then LblNmExecutavel.Caption = CStr(snpInstalacao("NmExecutavel").Value)

        VB6Methods.DoEvents6()

        snpInstalacao.Close()

        Exit Sub

TratarErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        On Error GoTo TratarErro

        Select Case parEvento
            Case "Executa"
                sbbButtonBar_Grava()
        End Select

        Exit Sub

TratarErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub sbbButtonBar_Grava()

        On Error GoTo TratarErro

        ' Drops the first 15 characters of the main window caption, so a 40-character caption
        ' passes its last 25.
        Call Chama_Modulo(Trim(LblNmExecutavel.Caption), "Fundo Previdência", Right(CStr(mdiPrincipal.Caption), VB6Methods.Len6(mdiPrincipal.Caption) - 15), 0)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TratarErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub sbbButtonBar_Limpa()

        On Error GoTo TratarErro

        cboTipoFundo.ListIndex = -1
        LblNmExecutavel.Caption = ""

        supVoltaCampo(cboTipoFundo)

        Exit Sub

TratarErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub Form_Load()
        On Error GoTo TratarErro

        ajustaPropriedadesPadrao(Form)

        ' Executa stays disabled unless supPermiteGravacao allows recording on this form.
        sbbButtonBar.Buttons("Executa").Enabled = supPermiteGravacao(Form, False, False)

        glbSQL = "Select dsFundoPrevidencia from TipoFundoPrevidencia"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enmReadOnly, glbPlataforma, snpInstalacao) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no fund types registered, the user is warned and Ctrl+F4 is sent to close the form.
        If snpInstalacao.EOF Then
            supSMsgBox("Fundo Previdência nao cadastrado!", vbExclamation)
            snpInstalacao.Close()
            modRotinas.SendKeys("^{F4}", False)
        End If

        While Not snpInstalacao.EOF
            cboTipoFundo.AddItem(CStr(snpInstalacao("dsFundoPrevidencia").Value), -1)
            snpInstalacao.MoveNext()
        End While

        snpInstalacao.Close()

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
