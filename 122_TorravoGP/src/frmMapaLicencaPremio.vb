' Holds the form's screen, but its event handlers do no work themselves: each forwards to a
' matching method of a controller object. The controller is built on first use of the Controlador
' property. It receives the form and references to the form's input controls, so it reads and
' changes those controls directly.
Imports SULibrary

Public Class frmMapaLicencaPremio   

    Inherits frmBase
    Implements ISUFormControlado(Of clrMapaLicencaPremio)

    ''' <summary>
    ''' Holds the single controller instance; stays Nothing until Controlador is first read.
    ''' </summary>
    Dim glfControlador As clrMapaLicencaPremio

    Public ReadOnly Property Controlador As clrMapaLicencaPremio Implements ISUFormControlado(Of clrMapaLicencaPremio).Controlador
        Get
            ' Whichever handler runs first builds the controller, and later calls reuse that same
            ' instance and whatever state it keeps.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get        
    End Property

    Public Function CriaAssociaControlador() As clrMapaLicencaPremio Implements ISUFormControlado(Of clrMapaLicencaPremio).CriaAssociaControlador
        ' The With initializer assigns these control references only after the constructor
        ' returns, so the constructor cannot use them yet.
        Return New clrMapaLicencaPremio(Me) With { _
                                       .CboInSituacao = Me.CboInSituacao, _
                                       .chkEmitirParciais = Me.chkEmitirParciais, _
                                       .sbbButtonBar = Me.sbbButtonBar, _
                                       .mskCdFaixaTempo = Me.mskCdFaixaTempo, _
                                       .mskDtDe = Me.mskDtDe, _
                                       .MskDtAte = Me.MskDtAte, _
                                       .LblDsFaixaTempo = Me.LblDsFaixaTempo, _
                                       .chkAberto = Me.chkAberto, _
                                       .chkPerdidoSuspenso = Me.chkPerdidoSuspenso, _
                                       .chkFechadoSemPortaria = Me.chkFechadoSemPortaria, _
                                       .chkLiberadoPgto = Me.chkLiberadoPgto _
                                      }

    End Function

    Private Sub CboInSituacao_Click() Handles CboInSituacao.Click    
        Controlador.CboInSituacao_Click()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos   
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdFaixaTempo_ButtonClick() Handles mskCdFaixaTempo.ButtonClick  
        Controlador.mskCdFaixaTempo_ButtonClick()
    End Sub


    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime    
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Load normally fires before user input, so the controller is usually created here.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load      
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdFaixaTempo_Leave() Handles mskCdFaixaTempo.Leave
        Controlador.mskCdFaixaTempo_Leave()
    End Sub

End Class
