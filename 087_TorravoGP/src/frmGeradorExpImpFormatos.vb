' Handles a screen for picking an import or export format and a file: the event handlers hold no
' logic and pass every control event to one clrGeradorExpImpFormatos controller. That controller
' is created on the first read of Controlador, receives the form, and keeps references to the
' file-name box, the format-code mask box, the option buttons, the description label and the
' button bar, so it reads and changes these same controls. Key-down handlers take KeyCode and
' Shift ByRef and hand them on to the controller.
Public Partial Class frmGeradorExpImpFormatos
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeradorExpImpFormatos)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, then holds the one
    ''' instance every handler uses.
    ''' </summary>
    Private glfControlador As clrGeradorExpImpFormatos

    Public ReadOnly Property Controlador As clrGeradorExpImpFormatos Implements SULibrary.ISUFormControlado(Of clrGeradorExpImpFormatos).Controlador
        Get
            ' Only the first read builds the controller, so its state carries over from one event
            ' to the next instead of starting fresh.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrGeradorExpImpFormatos Implements SULibrary.ISUFormControlado(Of clrGeradorExpImpFormatos).CriaAssociaControlador
        ' Control references are copied when this runs, so the controls must already exist; read
        ' any earlier, the controller would keep Nothing for them.
        Return New clrGeradorExpImpFormatos(Me) With {
            .txtNmArquivo = txtNmArquivo,
            .cmdAchaArquivo = cmdAchaArquivo,
            .optImporta = optImporta,
            .mskCdFormatacao = mskCdFormatacao,
            .optGerador = optGerador,
            .optEtiqueta = optEtiqueta,
            .optFolha = optFolha,
            .OptCheque = OptCheque,
            .optBanco = optBanco,
            .sbbButtonBar = sbbButtonBar,
            .optExporta = optExporta,
            .lbldsFormatacao = lbldsFormatacao
        }
    End Function

#Region "Instanciação de Eventos - Controlador"
    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        ' Each handler below only passes the call on, so behaviour changes belong in the
        ' controller's method of the same name.
        Controlador.txtNmArquivo_ButtonClick()
    End Sub
    Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick
        Controlador.mskCdFormatacao_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskCdFormatacao_Enter() Handles mskCdFormatacao.Enter
        Controlador.mskCdFormatacao_Enter()
    End Sub
    ''' <summary>
    ''' Both arguments are passed as they come, keeping the ByRef link to the caller's variables.
    ''' </summary>
    Private Sub mskCdFormatacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdFormatacao.KeyDown
        Controlador.mskCdFormatacao_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave
        Controlador.mskCdFormatacao_Leave()
    End Sub
    Private Sub optBanco_Click() Handles optBanco.Click
        Controlador.optBanco_Click()
    End Sub
    Private Sub OptCheque_Click() Handles OptCheque.Click
        Controlador.OptCheque_Click()
    End Sub
    Private Sub optEtiqueta_Click() Handles optEtiqueta.Click
        Controlador.optEtiqueta_Click()
    End Sub
    Private Sub optExporta_Click() Handles optExporta.Click
        Controlador.optExporta_Click()
    End Sub
    Private Sub optFolha_Click() Handles optFolha.Click
        Controlador.optFolha_Click()
    End Sub
    Private Sub optGerador_Click() Handles optGerador.Click
        Controlador.optGerador_Click()
    End Sub
    Private Sub optImporta_Click() Handles optImporta.Click
        Controlador.optImporta_Click()
    End Sub
    Private Sub txtNmArquivo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmArquivo.KeyDown
        Controlador.txtNmArquivo_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
        Controlador.txtNmArquivo_Leave()
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
