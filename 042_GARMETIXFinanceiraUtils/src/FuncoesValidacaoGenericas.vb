' Validates e-mail, CPF and URL input, and each check returns a Boolean. The e-mail and CPF checks
' delegate to library routines and, when the caller asks, show an information message before
' returning False.
Imports SULibrary

Public Module FuncoesValidacaoGenericas

   Public Function fugValidaEmail(parEmail As String, parMostraMensagem As Boolean) As Boolean
      If Not supValidaEmail(parEmail) Then
         If parMostraMensagem Then
            supSMsgBox("O e-mail informado não é válido.", vbInformation)
         End If
         Return False
      End If
      Return True
   End Function

   Public Function fugValidaCPF(parCPF As String, parMostraMensagem As Boolean) As Boolean
      ' Dots and hyphens are stripped so that formatted input reaches the library check as digits
      ' only.
      If String.IsNullOrWhiteSpace(parCPF) OrElse
         Not supValidaCPFString(parCPF.Replace(".", "").Replace("-", ""), True) Then
         If parMostraMensagem Then
            supSMsgBox("O CPF informado não é válido.", vbInformation)
         End If
         Return False
      End If
      Return True
   End Function

   Public Function FugValidaURL(parURL As String) As Boolean
      If String.IsNullOrWhiteSpace(parURL) Then
         ' A blank URL counts as valid, so the field is optional. Otherwise only absolute http or
         ' https addresses pass.
         Return True
      End If
      Try
         Dim vcUriResult As Uri = Nothing
         If Uri.TryCreate(parURL, UriKind.Absolute, vcUriResult) Then
            Return (vcUriResult.Scheme = Uri.UriSchemeHttp OrElse
               vcUriResult.Scheme = Uri.UriSchemeHttps)
         End If
         Return False
      Catch ex As Exception
         Return False
      End Try
   End Function
End Module
