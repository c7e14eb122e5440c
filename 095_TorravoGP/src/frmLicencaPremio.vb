' Form shell that passes every handled event to a clrLicencaPremio controller. The leaves of the
' mask fields and of chkImprimeAto, the lookup button clicks, and the button bar print, clear and
' other events each call the controller method of the matching name, as does Form_Load.
' Controlador builds the controller on first access and hands it the form and six of its controls.
' Because of that, the forwarding calls need no separate setup step.
Imports Torravo.GP.Dominio
Imports Torravo.GP.DAO
Imports Torravo.GP.Comum
Imports SULibrary

Partial Public Class frmLicencaPremio
    Implements ISUFormControlado(Of clrLicencaPremio)

    Private glfControlador As clrLicencaPremio

    Public ReadOnly Property Controlador() As clrLicencaPremio Implements ISUFormControlado(Of clrLicencaPremio).Controlador
        Get
            ' First read builds and caches the controller, and every forwarding call below goes
            ' through this check.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLicencaPremio Implements ISUFormControlado(Of clrLicencaPremio).CriaAssociaControlador
        ' The six control references are assigned by the initializer after construction, so
        ' clrLicencaPremio's constructor receives only the form.
        Return New clrLicencaPremio(Me) With
            {
                .chkImprimeAto = chkImprimeAto,
                .sbbButtonBar = sbbButtonBar,
                .mskcdAfastamento = mskcdAfastamento,
                .mskCdTexto = mskCdTexto,
                .mskDtComunicacao = mskDtComunicacao,
                .mskDtBase = mskDtBase
            }
    End Function

    Private Sub chkImprimeAto_Leave() Handles chkImprimeAto.Leave
        Controlador.chkImprimeAto_Leave()

    End Sub
    
    ''' <summary>
    ''' parEvento is passed through unchanged, so any button bar action beyond print and clear is
    ''' interpreted by the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdAfastamento_ButtonClick() Handles mskcdAfastamento.ButtonClick
        Controlador.mskcdAfastamento_ButtonClick()
    End Sub

    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdAfastamento_Leave() Handles mskcdAfastamento.Leave
        Controlador.mskcdAfastamento_Leave()
    End Sub

    ''' <summary>
    ''' The casing of mskcdTexto differs from mskCdTexto, but VB identifiers are case-insensitive,
    ''' so both names refer to the same control.
    ''' </summary>
    Private Sub mskcdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskcdTexto_Leave()
    End Sub

    Private Sub mskDtBase_Leave() Handles mskDtBase.Leave
        Controlador.mskDtBase_Leave()
    End Sub

    Private Sub mskDtComunicacao_Leave() Handles mskDtComunicacao.Leave
        Controlador.mskDtComunicacao_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
