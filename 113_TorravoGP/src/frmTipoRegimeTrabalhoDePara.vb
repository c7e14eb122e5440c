''' <summary>
''' Routes the events it handles to a clrTipoRegimeTrabalhoDePara controller. The first read of
''' Controlador creates that controller through CriaAssociaControlador and caches it in
''' glfControlador, so later events share one instance and the same control references. The
''' controller receives the form, sbbButtonBar and trgTpRegTrabDePara. The bar's Exclui, Grava and
''' Limpa commands, the Click and Leave events of trgTpRegTrabDePara, and Form_Load each call the
''' controller method with the matching name.
''' </summary>
Public Class frmTipoRegimeTrabalhoDePara
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoRegimeTrabalhoDePara)

    Private glfControlador As clrTipoRegimeTrabalhoDePara

    Public ReadOnly Property Controlador As clrTipoRegimeTrabalhoDePara Implements SULibrary.ISUFormControlado(Of clrTipoRegimeTrabalhoDePara).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoRegimeTrabalhoDePara Implements SULibrary.ISUFormControlado(Of clrTipoRegimeTrabalhoDePara).CriaAssociaControlador
        Return New clrTipoRegimeTrabalhoDePara(Me) With { _
         .sbbButtonBar = sbbButtonBar, _
         .trgTpRegTrabDePara = trgTpRegTrabDePara}

    End Function


    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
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

    Private Sub trgTpRegTrabDePara_Click() Handles trgTpRegTrabDePara.Click
        Controlador.trgTpRegTrabDePara_Click()
    End Sub

    Private Sub trgTpRegTrabDePara_Leave() Handles trgTpRegTrabDePara.Leave
        Controlador.trgTpRegTrabDePara_Leave()
    End Sub

End Class
