' Collects an initial and final date for the credit-movement-change report and passes the report
' code and titles to shared globals before opening the report configuration dialog. Form_Load sets
' a Tag marker, and the first Paint uses it to clear the form once and turn on key preview. Each
' date field is parsed into locdtInicial or locdtFinal when focus leaves it. The final date may
' not fall before the initial date and must be in the same year as glbDtMovimento. The calendar
' buttons pass the current date to a modal calendar form through glbDtCalendario and read the
' chosen date back. Printing only hides the form and sets glbItemSelect.
Imports VBLibrary.VBRUN
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Utils
Imports CP.Cripto
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Comum
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports System.Xml.Serialization

Partial Public Class frmRelAlteracaoMovimentoCredito
  ''' <summary>
  ''' Report code given to the configuration dialog, which LimpaForm sets to 297.
  ''' </summary>
  Private loccdRelatorio As Short
  Private locdsTitulo1 As String = ""
  Private locdsTitulo2 As String = ""
  Private locExercicio As String = ""
  ''' <summary>
  ''' These hold the parsed dates that supValidaData fills, typed as Object; mskDtFinal_Leave
  ''' compares the two.
  ''' </summary>
  Private locdtInicial As Object
  Private locdtFinal As Object

  <System.Diagnostics.DebuggerNonUserCode()>
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

  Private Sub cmdConfigura_Click()
    ' Shared report globals are cleared before this form's code, titles and title widths (60 and
    ' 80) are published, so nothing is left over from another report.
    supLimpaVariaveisRelatorio()
    glbcdRelatorio = loccdRelatorio
    glbdsTitulo1.Value = locdsTitulo1
    glbnrTitulo1 = 60
    glbdsTitulo2.Value = locdsTitulo2
    glbnrTitulo2 = 80
    supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)
    supVoltaCampo(mskdtInicial)
  End Sub

  Private Sub cmdConfigura_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal y As Single)
    ' Only a left-button press sets ActiveControl6; other buttons leave it unchanged.
    If Button = vbLeftButton Then
      ActiveControl6.Value = True
    End If
  End Sub

  Private Sub CmdImprime_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal y As Single)
    If Button = vbLeftButton Then
      ActiveControl6.Value = True
    End If
  End Sub

  Private Sub Form_Load() Handles MyBase.Load
    subPoeHelpContexIdObjetos(Me)
    supAtribuiPermissaoBotoes(Me)
    supCentralizaForm(Me)
    supTornaLabelTransparente(Me)
    ' Clearing is deferred to the first Paint, which resets the Tag so later repaints do not clear
    ' the form again.
    Me.Tag = "#LIMPAR#"
  End Sub

  Private Sub Form_Paint() Handles MyBase.Paint
    If Me.Tag = "#LIMPAR#" Then
      Me.Tag = ""
      supLimpaForm(Me)
      Me.KeyPreview = True
    End If
  End Sub

  Private Sub LimpaForm()
    VB6Methods.DoEvents6()

    ' Both dates start on the movement date, so a glbDtMovimento of 15 March shows 15/03/yyyy in
    ' each field.
    mskdtInicial.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
    mskdtFinal.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
    loccdRelatorio = 297
    locdsTitulo1 = "Alteração de Movimento de Créditos"
    locdsTitulo2 = ""

    sbbButtonBar.ButtonEnabled("Imprime") = True
    supVoltaCampo(mskdtInicial)
  End Sub

  Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
    ' When the text is not a date, the movement date is written and parsed into locdtFinal so the
    ' calendar opens on a valid day.
    If Not VB6Methods.IsDate6(mskdtFinal.Text) Then
      mskdtFinal.Text = glbDtMovimento

      If Not supValidaData(mskdtFinal, locdtFinal) Then
        Exit Sub
      End If
    End If

    glbDtCalendario = locdtFinal
    ' The calendar is placed beside the field by adding fixed offsets to the field's position plus
    ' the form's own Top and Left.
    glbTopCalendario = mskdtFinal.Top + Top + 1260
    glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Left + 270
    If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655

    CPGeral.frmCalendario.Show(1, Nothing) ' Formulário Modal

    ' The value is written back only if glbDtCalendario holds a date after the modal form closes;
    ' otherwise the typed text stays.
    If VB6Methods.IsDate6(glbDtCalendario) Then
      mskdtFinal.Text = glbDtCalendario
    End If

  End Sub

  Private Sub mskdtFinal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtFinal.KeyDown
  End Sub

  Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
    ' An empty final date is accepted and focus returns to the initial date.
    If mskdtFinal.Text = "" Then
      supVoltaCampo(mskdtInicial)
      Exit Sub
    Else
      mskdtFinal.Text = mskdtFinal.Text
      If supValidaCampo(mskdtFinal) Then
        If Not supValidaData(mskdtFinal, locdtFinal) Then
          supVoltaCampo(mskdtFinal)
          Exit Sub
        Else

          ' A negative day difference means the final date comes before the initial one, e.g.
          ' 10/05 to 09/05 gives -1, so the field is cleared.
          If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            supSMsgBox("Data Final Inválida", 16)
            mskdtFinal.Text = ""
            supVoltaCampo(mskdtFinal)
            Exit Sub
          End If

          ' Unlike the range error, a wrong year keeps the typed text and only returns focus.
          If Year(locdtFinal) <> Year(glbDtMovimento) Then
            supSMsgBox("Data final não é deste exercício!", 16)
            supVoltaCampo(mskdtFinal)
            Exit Sub
          End If

        End If
      End If
    End If
  End Sub

  Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
    If Not VB6Methods.IsDate6(mskdtInicial.Text) Then
      mskdtInicial.Text = glbDtMovimento

      If Not supValidaData(mskdtInicial, locdtInicial) Then
        Exit Sub
      End If
    End If

    glbDtCalendario = locdtInicial
    glbTopCalendario = mskdtInicial.Top + Top + 1260
    glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Left + 270
    If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655

    CPGeral.frmCalendario.Show(1, Nothing) ' Formulário Modal

    If VB6Methods.IsDate6(glbDtCalendario) Then
      mskdtInicial.Text = glbDtCalendario
    End If
  End Sub

  Private Sub mskdtInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtInicial.KeyDown
  End Sub

  Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
    ' No range check is made here; the order of the two dates is checked only when leaving the
    ' final date.
    mskdtInicial.Text = mskdtInicial.Text
    If supValidaCampo(mskdtInicial) Then
      If Not supValidaData(mskdtInicial, locdtInicial) Then
        supVoltaCampo(mskdtInicial)
        Exit Sub
      End If
    End If
  End Sub

  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    ' No report is built here: the form is hidden and glbItemSelect = 1 is left for the code that
    ' showed it.
    Me.Hide()
    glbItemSelect = 1
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    LimpaForm()
    supVoltaCampo(mskdtInicial)
  End Sub

  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    Try

      ' Only "Configura" is handled and other event names are ignored; any exception is translated
      ' and shown in a message box.
      Select Case parEvento
        Case "Configura"
          Call cmdConfigura_Click()
      End Select
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

End Class
