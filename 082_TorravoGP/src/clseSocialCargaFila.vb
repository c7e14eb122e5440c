' Maps an eSocial layout code to its layout class and forwards calls to it through late binding on
' an Object field. CargaInicial returns the layout's own result list, or a one-message list when
' no layout object is available. ConsultaSituacaoEventoInicialS1000 always uses a new S-1000
' layout.
Imports GARMETIX.eSocial.Layouts

Friend Class clseSocialCargaFila

    Dim glfObjeto As Object

    Public Function CargaInicial(pLayout As String) As List(Of CamposCritica)
        Dim xRet As List(Of CamposCritica)
        Dim xCampoCritica As CamposCritica

        ' Codes must match exactly, e.g. "S-1000"; any other code leaves glfObjeto unassigned by
        ' this call.
        Select Case pLayout
            Case "S-1000"
                glfObjeto = New clseSocialLayoutS1000
            Case "S-1005"
                glfObjeto = New clseSocialLayoutS1005
            Case "S-1010"
                glfObjeto = New clseSocialLayoutS1010
            Case "S-1020"
                glfObjeto = New clseSocialLayoutS1020
            Case "S-1070"
                glfObjeto = New clseSocialLayoutS1070
            Case "S-2200"
                glfObjeto = New clseSocialLayoutS2200
            Case "S-2300"
                glfObjeto = New clseSocialLayoutS2300
            Case "S-2400"
                glfObjeto = New clseSocialLayoutS2400
            Case Else
        End Select

        xRet = New List(Of CamposCritica)
        xCampoCritica = New CamposCritica
        If glfObjeto IsNot Nothing Then
            ' Late-bound call: the layout class must expose CargaInicial returning a List(Of
            ' CamposCritica).
            xRet = glfObjeto.CargaInicial

        Else
            xCampoCritica.Mensagem = "Não foi possível instanciar a biblioteca de rotinas do evento " & pLayout & ". Entre contato com o suporte técnico."
            xRet.Add(xCampoCritica)
        End If

        Return xRet

    End Function

    Public Function ConsultaSituacaoEventoInicialS1000() As String
        glfObjeto = New clseSocialLayoutS1000
        Return glfObjeto.ConsultaSituacaoEventoInicialS1000
    End Function


End Class
