Imports Torravo.AdmDados.Common

Public Class UnidadeGestoraLC
    Implements IConsultaLC

    Public Property cdUnidadeGestora As Nullable(Of Short)
    Public Property cdUgTCE As String
    Public Property dsUnidadeGestora As String
    Public Property InPossuiPermissao() As Boolean
    Public ReadOnly Property Codigo() As String Implements IConsultaLC.Codigo
        Get
            ' Left-pads the code to four digits, so 7 becomes "0007". This throws when
            ' cdUnidadeGestora is Nothing, and also above 9999 because the pad count goes
            ' negative.
            Return New String("0"c, 4 - Len(CStr(CInt(cdUnidadeGestora.Value)))) & CStr(CInt(cdUnidadeGestora.Value))
        End Get
    End Property

    Public ReadOnly Property Descricao() As String Implements IConsultaLC.Descricao
        Get
            Return dsUnidadeGestora
        End Get
    End Property

    ''' <summary>
    ''' CRIA OBJETO DE UNIDADE GESTORA VAZIO
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' CRIA OBJETO DE UNIDADE GESTORA COM OS DADOS DA UNIDADE GESTORA INFORMADA PELO PARÂMETRO
    ''' </summary>
    ''' <param name="pCodigo">CÓDIGO DA UNIDADE GESTORA</param>
    Public Sub New(pCodigo As Integer)
        Dim resultado As List(Of UnidadeGestoraLC)

        resultado = AdmDadosController.GetDAO(Of UnidadeGestoraLC)().Open(New Object() {pCodigo, False})
        ' When no row matches, the object stays empty and Codigo will throw. Only the first row is
        ' copied.
        If resultado.Count > 0 Then
            Me.cdUnidadeGestora = resultado(0).cdUnidadeGestora
            Me.dsUnidadeGestora = resultado(0).dsUnidadeGestora
            Me.cdUgTCE = resultado(0).cdUgTCE
            Me.InPossuiPermissao = resultado(0).InPossuiPermissao
        End If

    End Sub

End Class
