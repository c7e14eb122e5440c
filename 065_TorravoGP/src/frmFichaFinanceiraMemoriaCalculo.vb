' Shows a calculation-memory text in a modal window where only cursor movement is allowed, and
' lets the user copy or print it. Show must be called first: it keeps the parameters that the
' print handler reads for its header box, fills the caption and text, and opens the form. The Load
' event then centres the form and moves the caret to the start of the text.
Imports SULibrary

Public Class frmFichaFinanceiraMemoriaCalculo

    Private parametros As clsFichaFinanceiraMemoriaCalculoParametros

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The stored parameters are read again by the print handler; the caption becomes code and
    ''' description joined by " - ".
    ''' </summary>
    Public Overloads Sub Show(ByVal parParametros As clsFichaFinanceiraMemoriaCalculoParametros)

        parametros = parParametros

        Me.Caption = String.Format("{0} - {1}", parParametros.CdVerba, parParametros.DsVerba)

        ocxMemoriaCalculo.Text = parParametros.MemoriaCalculo

        ' Style 1 opens the form modally, so this call returns only when the window closes.
        MyBase.Show(1, Nothing)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Try

            supCentralizaForm(Me)

            ajustaPropriedadesPadrao(Me)

            ' The Ctrl+Home keystroke is queued with BeginInvoke so it runs after Load has
            ' finished, placing the caret at the top of the text.
            Me.BeginInvoke(
                Sub()
                    supSendKeys("^{HOME}", False)
                End Sub
            )

        Catch objException As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Accepts only navigation keys (Home, End, arrows, Page Up/Down); both key handlers set every
    ''' other key to 0, so the text can be scrolled but not edited.
    ''' </summary>
    Private Function AceitarTecla(ByVal keyAscii As Short) As Boolean
        Return keyAscii = vbKeyHome Or keyAscii = vbKeyEnd Or keyAscii = vbKeyDown Or keyAscii = vbKeyLeft Or
               keyAscii = vbKeyRight Or keyAscii = vbKeyUp Or keyAscii = vbKeyPageUp Or keyAscii = vbKeyPageDown
    End Function

    Private Sub ocxMemoriaCalculo_KeyPress(ByRef keyAscii As Short) Handles ocxMemoriaCalculo.KeyPress
        If Not AceitarTecla(keyAscii) Then keyAscii = 0
    End Sub

    Private Sub ocxMemoriaCalculo_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles ocxMemoriaCalculo.KeyDown
        If Not AceitarTecla(keyCode) Then keyCode = 0
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos
        ' Only the button name equal to this exact string triggers the copy.
        If name = "Copiar para área de transferência" Then
            VBLibrary.VB6Methods.Clipboard6.Clear()
            VBLibrary.VB6Methods.Clipboard6.SetText(ocxMemoriaCalculo.Text, -1)
        End If
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim lstrLinha As String
        Dim lstrLinhaBranco As String

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            lstrLinhaBranco = ""

            ' Report width is 179, and the header holds the company name, title and reference
            ' month. If initialization fails the handler exits, and Finally still restores the
            ' mouse pointer.
            If Not supInicializaRelatorio(179, String.Format("<@{0}@><@Memória de cálculo@><@{1}@><@@>", glbNomeEmpresa, VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)), Nothing) Then
                Exit Sub
            End If

            'montando box de informações
            lstrLinha = String.Format("Funcionário....: {0}/{1} - {2}", parametros.CdMatricula, parametros.SqContrato, parametros.NmFuncionario)
            supImprimeLinha(lstrLinha, "")
            lstrLinha = String.Format("Data referência: {0}", parametros.DtFicha)
            supImprimeLinha(lstrLinha, "")
            lstrLinha = String.Format("Tipo de cálculo: {0}  Seq.: {1}", parametros.TipoCalculo, parametros.SequenciaCalculo)
            supImprimeLinha(lstrLinha, "")
            lstrLinha = String.Format("Verba..........: {0} - {1}", parametros.CdVerba, parametros.DsVerba)
            supImprimeLinha(lstrLinha, "")

            supImprimeLinha(lstrLinhaBranco, "")
            ' A rule of 131 dashes, framed by blank lines, separates the info box from the
            ' calculation text.
            lstrLinha = VBLibrary.VB6Methods.String6(131, "-")
            supImprimeLinha(lstrLinha, "")
            supImprimeLinha(lstrLinhaBranco, "")

            supImprimeLinha(parametros.MemoriaCalculo, "")

            supImprimeLinha(lstrLinhaBranco, "")

            supFinalizaRelatorio(Nothing)

        Catch objException As Exception

            supTrataErro(Err, Nothing)

        Finally

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

End Class
