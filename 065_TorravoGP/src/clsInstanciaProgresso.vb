''' <summary>
''' Scoped handle on the one progress window kept in modComum: constructing it opens that window and
''' Dispose destroys it.
''' </summary>
Public Class clsInstanciaProgresso
    Implements IDisposable

    Public Sub New(ByVal parTitulo As String, ByVal parImagem As Short, ByVal parBotaCancela As Boolean, ByVal parMsg1 As String, ByVal parMsg2 As String, ByVal parMsg3 As String, ByVal parMsg4 As String, Optional ByVal parMostraBarra As Boolean = False)
        InstanciaProgressoCria(parTitulo, parImagem, parBotaCancela, parMsg1, parMsg2, parMsg3, parMsg4, parMostraBarra)
    End Sub

    Public Sub Atualiza(ByVal parMsg1 As String, ByVal parMsg2 As String, ByVal parMsg3 As String, ByVal parMsg4 As String, Optional ByVal parValor As Double = 0)
        InstanciaProgressoAtualiza(parMsg1, parMsg2, parMsg3, parMsg4, parValor)
    End Sub

    ''' <summary>
    ''' Reads global state, so every instance sees the same window and cancel flag.
    ''' </summary>
    Public ReadOnly Property FormProcessamento As clsJanelaProgresso
        Get
            Return modComum.glbInstanciaProgresso.FrmWait
        End Get
    End Property

    Public ReadOnly Property Cancelado As Boolean
        Get
            Return modComum.glbInstanciaProgresso.Cancelado
        End Get
    End Property

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the first Dispose destroys the shared window, whatever disposing is; later calls do
        ' nothing.
        If Not Me.disposedValue Then
            Call modComum.InstanciaProgressoDestroi()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub

#End Region

End Class
