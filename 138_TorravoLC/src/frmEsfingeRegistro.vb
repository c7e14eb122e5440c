' Form that leaves its logic to a controller built with a reference to the form. Each masked
' field's Leave handler runs the generic checks first and calls the matching controller check only
' when they pass. The button bar's Limpa empties the three fields and shows or hides
' fraTransmissao according to InformaData. Grava hands saving to the controller. Every handler
' catches its exceptions and passes them to ExibeException.
Imports SULibrary
Imports [AS].Comum

Public Class frmEsfingeRegistro

    ''' <summary>
    ''' Built when the form instance is initialized, so every handler below can use it.
    ''' </summary>
    Private _controller As New clsEsfingeRegistroController(Me)
    Public ReadOnly Property Controller As clsEsfingeRegistroController
        Get
            Return _controller
        End Get
    End Property

    ''' <summary>
    ''' In this form's code it is read only by the Limpa handler.
    ''' </summary>
    Private _InformaData As Boolean

    Public Property InformaData() As Boolean
        Get
            Return _InformaData
        End Get
        Set(ByVal value As Boolean)
            _InformaData = value
        End Set
    End Property

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Me.mskCodRegistroInfo.Clear()
            Me.mskData.Clear()
            Me.mskHora.Clear()
            Me.fraTransmissao.Visible = Me.InformaData
            supVoltaCampo(Me.mskCodRegistroInfo)
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            Me._controller.Grava()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskData_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskData.Leave
        Try
            ' The controller's date check runs only after both generic checks pass; if either
            ' returns False the handler exits without calling the controller.
            If Not supValidaCampo(Me.mskData) Then Exit Sub
            If Not supValidaData(Me.mskData, Me.mskData) Then Exit Sub
            Me._controller.ValidaData()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mskCodRegistroInfo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskCodRegistroInfo.Leave
        Try
            If Not supValidaCampo(Me.mskCodRegistroInfo) Then Exit Sub
            Me._controller.ValidaCodReginfo()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskHora_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskHora.Leave
        Try
            If Not supValidaCampo(Me.mskHora) Then Exit Sub
            Me._controller.ValidaHora()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub
End Class
