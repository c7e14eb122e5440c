' A form whose event handlers hold no logic of their own: each one forwards to the method of the
' same name on a controller object. The controller is created the first time Controlador is read.
' It receives the form itself and references to the date, calculation, sequence and file-name
' controls, the button bar and cmd, and works on those controls directly. Any control the
' controller needs must also be passed in CriaAssociaControlador.
Imports GP

Partial Public Class frmRetornoArquivoImportacao
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRetornoArquivoImportacao)


    ''' <summary>
    ''' Holds Nothing until Controlador is first read, and after that keeps the one controller that
    ''' every handler uses.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrRetornoArquivoImportacao
    Public ReadOnly Property Controlador() As Torravo.GP.clrRetornoArquivoImportacao Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRetornoArquivoImportacao).Controlador
        Get
            ' Builds the controller once on first access, so later events reuse the same instance
            ' and whatever state it holds.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As Torravo.GP.clrRetornoArquivoImportacao Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRetornoArquivoImportacao).CriaAssociaControlador
        ' The object initializer sets these control fields only after the constructor has run with
        ' Me, so the constructor itself sees them unset.
        Return New Torravo.GP.clrRetornoArquivoImportacao(Me) With {.mskDataCompetencia = mskDataCompetencia, _
                                                        .cboTpCalculo = cboTpCalculo, _
                                                        .sbbButtonBar = sbbButtonBar, _
                                                        .cboSqCalculo = cboSqCalculo, _
                                                        .msknrSequencia = msknrSequencia, _
                                                        .txtNMArquivoRetorno = txtNMArquivoRetorno, _
                                                        .cmd = cmd}
    End Function

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskDataCompetencia_ButtonClick() Handles mskDataCompetencia.ButtonClick
        Controlador.mskDataCompetencia_ButtonClick()
    End Sub

    Private Sub mskDataCompetencia_Leave() Handles mskDataCompetencia.Leave
        Controlador.mskDataCompetencia_Leave()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter
        Controlador.cboSqCalculo_Enter()
    End Sub

    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Controlador.cboSqCalculo_Leave()
    End Sub

    Private Sub msknrSequencia_ButtonClick() Handles msknrSequencia.ButtonClick
        Controlador.msknrSequencia_ButtonClick()
    End Sub

    Private Sub msknrSequencia_Leave() Handles msknrSequencia.Leave
        Controlador.msknrSequencia_Leave()
    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        Controlador.sbbButtonBar_Consulta()
    End Sub

    ''' <summary>
    ''' The event name is passed through unchanged, and the controller decides what each value
    ''' means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub txtNMArquivoRetorno_ButtonClick() Handles txtNMArquivoRetorno.ButtonClick
        Controlador.txtNMArquivoRetorno_ButtonClick()
    End Sub

    Private Sub txtNMArquivoRetorno_Leave() Handles txtNMArquivoRetorno.Leave
        Controlador.txtNMArquivoRetorno_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
