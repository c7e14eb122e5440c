' Holds a record code plus an optional date and time, and hands their rules to
' EsfingeRegistroController. Each masked field's Leave handler first runs supValidaCampo on that
' field and calls the controller's matching check only when it passes. Grava passes the save
' straight to the controller. Exceptions raised in the handlers are reported through
' ExibeException.
Imports SULibrary.modSULIB
Imports [AS].Comum.modTrataErrosCompat

Public Class frmEsfingeRegistro
    ''' <summary>
    ''' The field initializer passes Me, so the controller is built with this form instance before
    ''' the constructor body runs.
    ''' </summary>
    Private _controller As New EsfingeRegistroController(Me)
    Public ReadOnly Property Controller As EsfingeRegistroController
        Get
            Return _controller
        End Get
    End Property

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
            'limpa os campos do formulário
            mskCodRegistroInfo.Clear()
            mskData.Clear()
            mskHora.Clear()
            ' Frame visibility is reapplied on each clear, so a changed InformaData takes effect
            ' at the next Limpa.
            fraTransmissao.Visible = Me.InformaData
            supVoltaCampo(mskCodRegistroInfo)
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            _controller.Grava()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskCodRegistroInfo_Leave(sender As Object, e As EventArgs) Handles mskCodRegistroInfo.Leave
        Try
            If Not supValidaCampo(mskCodRegistroInfo) Then
                Exit Sub
            End If

            Controller.ValidaCodReginfo()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskHora_Leave(sender As Object, e As EventArgs) Handles mskHora.Leave
        Try
            If Not supValidaCampo(mskHora) Then
                Exit Sub
            End If

            Controller.ValidaHora()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskData_ButtonClick() Handles mskData.ButtonClick
        ' Passes the form's Top and Left to the controller. When ClickButton returns False,
        ' supVoltaCampo is called on mskData.
        If Not _controller.ClickButton(CInt(Top), CInt(Left)) Then
            supVoltaCampo(mskData)
        End If
    End Sub

    Private Sub mskData_Leave(sender As Object, e As EventArgs) Handles mskData.Leave
        Try
            If Not supValidaCampo(mskData) Then
                Exit Sub
            End If

            Controller.ValidaData()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub
End Class
