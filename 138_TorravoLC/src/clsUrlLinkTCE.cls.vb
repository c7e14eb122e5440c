' Wraps a publication link sent to a state audit court and checks it against that state's rules on
' construction. The constructor calls ValidaMaxLengthUrl for each listed state and
' ValidaProtocoloURL for Santa Catarina only; both return True when the rule is broken. It reports
' each broken rule through LancaMsgInterrupcao before Url is assigned.
Imports [AS].Comum

Public Class clsUrlLinkTCE

    Public Const MAX_LENGTH_TCE_MG As Integer = 200
    Public Const MAX_LENGTH_FENRETEC As Integer = 1000
    Public Const MAX_LENGTH_TCE_RS As Integer = 1000
    Public Const MAX_LENGTH_Default As Integer = 1000

    Public ReadOnly Url As String

    ''' <summary>
    ''' States outside the listed cases get no check here, even though RetornaMaxLengthUrl gives
    ''' them the default limit.
    ''' </summary>
    Public Sub New(pUrl As String, pUF As enuUF)

        Select Case pUF
            Case enuUF.MinasGerais
                If (ValidaMaxLengthUrl(pUrl, pUF)) Then modTrataErrosCompat.LancaMsgInterrupcao("Tamanho máximo permitido para links enviados ao TCE/MG é de " & MAX_LENGTH_TCE_MG & " caracteres.")
            Case enuUF.SantaCatarina
                If (ValidaMaxLengthUrl(pUrl, pUF)) Then modTrataErrosCompat.LancaMsgInterrupcao("Tamanho máximo permitido para links enviados ao TCE/SC é de " & MAX_LENGTH_FENRETEC & " caracteres.")
                If (clsUrlLinkTCE.ValidaProtocoloURL(pUrl)) Then modTrataErrosCompat.LancaMsgInterrupcao("Conforme regra do TCE/SC, o link da publicação deve iniciar por 'http://' ou 'https://'.")
            Case enuUF.RioGrandeSul
                If (ValidaMaxLengthUrl(pUrl, pUF)) Then modTrataErrosCompat.LancaMsgInterrupcao("Tamanho máximo permitido para links enviados ao TCE/RS é de " & MAX_LENGTH_TCE_RS & " caracteres.")
            Case Else

        End Select

        Me.Url = pUrl

    End Sub

#Region "Métodos"

    ''' <summary>
    ''' Allows only letters, digits and the listed punctuation. An empty string yields True, and a
    ''' space, as in "a b", yields False. Char.IsLetterOrDigit also accepts accented letters.
    ''' </summary>
    Public Shared Function validaURL(pUrl As String) As Boolean

        For Each c As Char In pUrl
            If Not Char.IsLetterOrDigit(c) AndAlso Not (New Char() {"."c, "_"c, "-"c, "/"c, "?"c, "&"c, "="c, ":"c, "%"c}).Contains(c) Then
                Return False
            End If
        Next

        Return True

    End Function

    Public Shared Function RetornaMaxLengthUrl(pUF As enuUF) As Integer

        Select Case pUF
            Case enuUF.MinasGerais : Return MAX_LENGTH_TCE_MG
            Case enuUF.SantaCatarina : Return MAX_LENGTH_FENRETEC
            Case enuUF.RioGrandeSul : Return MAX_LENGTH_TCE_RS
            Case Else : Return MAX_LENGTH_Default
        End Select

    End Function

    Public Shared Function ValidaProtocoloURL(pUrl As String) As Boolean

        Return (Not pUrl.StartsWith("http://", StringComparison.OrdinalIgnoreCase) AndAlso Not pUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase))

    End Function

    ''' <summary>
    ''' True means too long. For Minas Gerais, a 201-character URL exceeds the limit of 200 and
    ''' returns True.
    ''' </summary>
    Public Shared Function ValidaMaxLengthUrl(pUrl As String, pUF As enuUF) As Boolean

        Return (pUrl.Length > RetornaMaxLengthUrl(pUF))

    End Function

#End Region

End Class
