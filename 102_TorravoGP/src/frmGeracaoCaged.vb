' Builds the data-entry form for generating the CAGED file and hands all of its behaviour to a
' clrGeracaoCaged controller. The controller is created lazily on first use of Controlador and
' receives the form plus its input, option, button-bar, progress and label controls. Each event
' handler then forwards straight to the controller method of the same name.
Partial Public Class frmGeracaoCaged
    Implements SULibrary.ISUFormControlado(Of clrGeracaoCaged)
    ''' <summary>
    ''' Holds the controller; stays Nothing until Controlador is first read, then is reused for the
    ''' form's lifetime.
    ''' </summary>
    Private glfControlador As clrGeracaoCaged

    Public ReadOnly Property Controlador As clrGeracaoCaged Implements SULibrary.ISUFormControlado(Of clrGeracaoCaged).Controlador
        Get
            ' Lazy creation means whichever event fires first builds the controller, so no handler
            ' needs its own setup step.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrGeracaoCaged Implements SULibrary.ISUFormControlado(Of clrGeracaoCaged).CriaAssociaControlador
        ' The controller gets the form and these same control instances, so it reads and changes
        ' them directly; a control the controller uses but that is not assigned here stays unset
        ' on it.
        Return New clrGeracaoCaged(Me) With {.mskData = mskData _
                                                        , .mskdtMovimento = mskdtMovimento _
                                                        , .optCompetencia = optCompetencia _
                                                        , .optData = optData _
                                                        , .sbbButtonBar = sbbButtonBar _
                                                        , .txtNmArquivo = txtNmArquivo _
                                                        , .cmdAchaArquivo = cmdAchaArquivo _
                                                        , .lblTotalGerado = lblTotalGerado _
                                                        , .pnlProcesso = pnlProcesso _
                                                        , .pnlProgresso = pnlProgresso _
                                                        , .lblmsgAgrupada = lblmsgAgrupada}
    End Function

#Region "Eventos originais"

    Private Sub mskData_Leave() Handles mskData.Leave
        Controlador.mskData_Leave()
    End Sub
    
    Private Sub mskdtMovimento_Enter() Handles mskdtMovimento.Enter
        Controlador.mskdtMovimento_Enter()
    End Sub
    
    Private Sub optCompetencia_Click() Handles optCompetencia.Click
        Controlador.optCompetencia_Click()
    End Sub
    
    Private Sub optData_Click() Handles optData.Click
        Controlador.optData_Click()
    End Sub
    
    ''' <summary>
    ''' The event name is passed through unchanged, so interpreting it is entirely up to the
    ''' controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    
    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        Controlador.txtNmArquivo_ButtonClick()
    End Sub
    
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    
    ''' <summary>
    ''' Cancel arrives ByRef; a change made by the controller only reaches the caller if the
    ''' controller's parameter is also ByRef.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    
    Private Sub mskdtMovimento_Leave() Handles mskdtMovimento.Leave
        Controlador.mskdtMovimento_Leave()
    End Sub
 
    Private Sub txtNMArquivo_Enter() Handles txtNmArquivo.Enter
        Controlador.txtNMArquivo_Enter()
    End Sub
    
    Private Sub txtNMArquivo_Leave() Handles txtNmArquivo.Leave
        Controlador.txtNMArquivo_Leave()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
