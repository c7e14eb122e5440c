''' <summary>
''' Windows form for FGTS control that keeps none of its own logic: each control event it handles is
''' forwarded to a clrControleFgts controller. The controller is created lazily through the
''' Controlador property, which builds it with CriaAssociaControlador on first use and caches it.
''' The controller gets a reference to the form plus the date fields, options, buttons, panels and
''' button bar it works on, so the form and controller share those control instances. Keyboard,
''' focus, click and button-bar events all follow the same path: handler, then Controlador, then a
''' controller method with the matching name.
''' </summary>
Public Class frmControleFgts
    Implements SULibrary.ISUFormControlado(Of clrControleFgts)

#Region "Controlador"

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; it is declared WithEvents so the form can
    ''' handle events the controller raises.
    ''' </summary>
    Private WithEvents glfControlador As clrControleFgts
    Public ReadOnly Property Controlador() As clrControleFgts Implements SULibrary.ISUFormControlado(Of clrControleFgts).Controlador
        Get
            ' Every handler reaches the controller through this property, so the first event that
            ' fires creates it and later events reuse the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrControleFgts Implements SULibrary.ISUFormControlado(Of clrControleFgts).CriaAssociaControlador
        ' The object initializer assigns these control references only after the constructor has
        ' run with Me, so the constructor itself cannot yet see them through these properties.
        Return New clrControleFgts(Me) With { _
        .mskDtRecolhimento = Me.mskDtRecolhimento,
        .cboTipoCalculo = Me.cboTipoCalculo,
        .sbbButtonBar = Me.sbbButtonBar,
        .cmdcancelaImprime = Me.cmdcancelaImprime,
        .MskDtAte = Me.MskDtAte,
        .MskDtDe = Me.MskDtDe,
        .mskDtRecAteImprime = Me.mskDtRecAteImprime,
        .mskDtRecDeImprime = Me.mskDtRecDeImprime,
        .OptInMarca = Me.OptInMarca,
        .OptInDesmarca = Me.OptInDesmarca,
        .panImpressao = Me.panImpressao,
        .PanControle = Me.PanControle,
        .mskDtCompDeImprime = Me.mskDtCompDeImprime,
        .mskdtCompetencia = Me.mskdtCompetencia,
        .cmdOK = Me.cmdOK,
        .mskDtCompAteImprime = Me.mskDtCompAteImprime _
        }
    End Function
#End Region

#Region " Windows Form Designer generated code "

    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
        ' KeyCode and Shift are ByRef, so any change the controller makes to them is seen by
        ' whatever raised the event.
        Controlador.cboTipoCalculo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub

    ''' <summary>
    ''' The event name string comes from the button bar and is passed on unchanged; the controller
    ''' decides what each value means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCancelaImprime_Click() Handles cmdcancelaImprime.Click
        Controlador.cmdCancelaImprime_Click()
    End Sub

    Private Sub MskDtAte_ButtonClick() Handles MskDtAte.ButtonClick
        Controlador.MskDtAte_ButtonClick()
    End Sub

    Private Sub MskDtDe_ButtonClick() Handles MskDtDe.ButtonClick
        Controlador.MskDtDe_ButtonClick()
    End Sub

    Private Sub mskDtRecAteImprime_ButtonClick() Handles mskDtRecAteImprime.ButtonClick
        Controlador.mskDtRecAteImprime_ButtonClick()
    End Sub

    Private Sub mskDtRecDeImprime_ButtonClick() Handles mskDtRecDeImprime.ButtonClick
        Controlador.mskDtRecDeImprime_ButtonClick()
    End Sub

    Private Sub mskDtRecolhimento_ButtonClick() Handles mskDtRecolhimento.ButtonClick
        Controlador.mskDtRecolhimento_ButtonClick()
    End Sub

    ''' <summary>
    ''' Grava, Imprime and Limpa each map to a controller method of the same name, so button-bar
    ''' actions live only in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub MskDtAte_Leave() Handles MskDtAte.Leave
        Controlador.MskDtAte_Leave()
    End Sub

    ''' <summary>
    ''' Each print-range date field forwards Enter and Leave separately, letting the controller act
    ''' both when focus arrives and when it leaves.
    ''' </summary>
    Private Sub mskDtCompAteImprime_Enter() Handles mskDtCompAteImprime.Enter
        Controlador.mskDtCompAteImprime_Enter()
    End Sub

    Private Sub mskDtCompAteImprime_Leave() Handles mskDtCompAteImprime.Leave
        Controlador.mskDtCompAteImprime_Leave()
    End Sub

    Private Sub mskDtCompDeImprime_Enter() Handles mskDtCompDeImprime.Enter
        Controlador.mskDtCompDeImprime_Enter()
    End Sub

    Private Sub mskDtCompDeImprime_Leave() Handles mskDtCompDeImprime.Leave
        Controlador.mskDtCompDeImprime_Leave()
    End Sub

    Private Sub MskDtDe_Leave() Handles MskDtDe.Leave
        Controlador.MskDtDe_Leave()
    End Sub

    Private Sub mskDtRecAteImprime_Enter() Handles mskDtRecAteImprime.Enter
        Controlador.mskDtRecAteImprime_Enter()
    End Sub

    Private Sub mskDtRecAteImprime_Leave() Handles mskDtRecAteImprime.Leave
        Controlador.mskDtRecAteImprime_Leave()
    End Sub

    Private Sub mskDtRecDeImprime_Enter() Handles mskDtRecDeImprime.Enter
        Controlador.mskDtRecDeImprime_Enter()
    End Sub

    Private Sub mskDtRecDeImprime_Leave() Handles mskDtRecDeImprime.Leave
        Controlador.mskDtRecDeImprime_Leave()
    End Sub

    Private Sub MskDtRecolhimento_Enter() Handles mskDtRecolhimento.Enter
        Controlador.MskDtRecolhimento_Enter()
    End Sub

    Private Sub MskDtRecolhimento_Leave() Handles mskDtRecolhimento.Leave
        Controlador.MskDtRecolhimento_Leave()
    End Sub

    ''' <summary>
    ''' The Desmarca and Marca options each forward Click and Leave, so the controller sees both the
    ''' selection and the focus leaving that option.
    ''' </summary>
    Private Sub OptInDesmarca_Click() Handles OptInDesmarca.Click
        Controlador.OptInDesmarca_Click()
    End Sub

    Private Sub OptInDesmarca_Leave() Handles OptInDesmarca.Leave
        Controlador.OptInDesmarca_Leave()
    End Sub

    Private Sub OptInMarca_Click() Handles OptInMarca.Click
        Controlador.OptInMarca_Click()
    End Sub

    Private Sub OptInMarca_Leave() Handles OptInMarca.Leave
        Controlador.OptInMarca_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ' This call is required by the Windows Form Designer.
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

#End Region

End Class
