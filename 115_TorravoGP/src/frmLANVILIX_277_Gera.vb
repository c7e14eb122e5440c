' A windows form that does no work of its own and hands every event to a controller object. The
' Controlador property creates that controller on first use and caches it in glfControlador.
' CriaAssociaControlador builds it with a reference to the form and passes it the form's controls.
' Each handler below then forwards its event through Controlador.
Imports SULibrary
Imports SUControls

Partial Public Class frmLANVILIX_277_Gera

    Private glfControlador As clrLANVILIX_277_Gera

    Public ReadOnly Property Controlador As clrLANVILIX_277_Gera Implements SULibrary.ISUFormControlado(Of clrLANVILIX_277_Gera).Controlador
        Get
            ' The controller is built on the first read, so Form_Load or whichever event fires
            ' first creates it, and every later call reuses that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrLANVILIX_277_Gera Implements SULibrary.ISUFormControlado(Of clrLANVILIX_277_Gera).CriaAssociaControlador
        Dim lclControlador As clrLANVILIX_277_Gera
        ' The controller receives the form itself, and then each control it works on is assigned
        ' one by one.
        lclControlador = New clrLANVILIX_277_Gera(Me)
        'CUIDADO CASO AJA NECESSIDADE DE CUSTOMIZAÇÃO !!!
        lclControlador.cboDemonstrativo = cboDemonstrativo
        lclControlador.cboResolucaoMes = cboResolucaoMes
        lclControlador.mskNotaExplicativa = mskNotaExplicativa
        lclControlador.mskResolucaoNroNormaLegal = mskResolucaoNroNormaLegal
        lclControlador.lblResolucaoMes = lblResolucaoMes
        lclControlador.mskResolucaoAno = mskResolucaoAno
        lclControlador.mskdtCompetencia = mskdtCompetencia
        lclControlador.sbbButtonBar = sbbButtonBar
        lclControlador.lblDeAteSeleciona = lblDeAteSeleciona
        lclControlador.optPDF = optPDF

        Return lclControlador
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub cboPoder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDemonstrativo.SelectedIndexChanged
        Controlador.cboPoder_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub mskDtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        Controlador.mskDtCompetencia_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Any button bar event other than Limpa arrives as a string and is passed on unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskNotaExplicativa_ButtonClick() Handles mskNotaExplicativa.ButtonClick
        Controlador.mskNotaExplicativa_ButtonClick()
    End Sub

    ''' <summary>
    ''' One handler serves the Leave event of five fields, and the sender tells the controller which
    ''' field lost focus.
    ''' </summary>
    Private Sub Campo_Leave(sender As Object, e As EventArgs) Handles _
                    cboResolucaoMes.Leave, _
                    mskdtCompetencia.Leave, _
                    mskNotaExplicativa.Leave, _
                    mskResolucaoAno.Leave, _
                    mskResolucaoNroNormaLegal.Leave

        Controlador.Campo_Leave(sender, e)
    End Sub

End Class
