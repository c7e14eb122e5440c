''' <summary>
''' MdiForm GP
''' </summary>
Public Class GPMdiForm
    Inherits SUControls.SUMdiForm
#Region "Propriedades"

#End Region

#Region "Construtor"
    Public Sub New()
    End Sub
#End Region
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Every window message reaches modGPLIB.Mensageria_SubclassProc before the base form
        ' processes it.
        modGPLIB.Mensageria_SubclassProc(m)
        ' Base handling still runs afterwards, so normal form behaviour is kept.
        MyBase.WndProc(m)
    End Sub
End Class
