''' <summary>
''' Selects a populator class by exact match on the layout version string and runs its Atualiza,
''' copying the populator's ObtemErro message into glfErro when it fails.
''' </summary>
Public Class clseSocialEstrutura
  Private glfErro As String = ""

  Public Function TemErro() As Boolean
    If glfErro <> "" Then
      TemErro = True
    Else
      TemErro = False
    End If
  End Function

  Public Function ObtemErro() As String
    ObtemErro = glfErro
  End Function

  ''' <summary>
  ''' Criando nova rotina para popular as tabelas, pois iremos acrescentar no Create de cada tabela o script do Alter para manter
  ''' </summary>
  ''' <returns></returns>
  Public Function PopulaTabela(ByVal p_eSocial_Versao_Layout As String) As Boolean

    ' Declared as Object, so Atualiza and ObtemErro are late-bound and resolved at run time.
    Dim objeSocialPopula As Object = Nothing

    PopulaTabela = False

    ' Matching is exact text, e.g. "02.04.01" selects clseSocialPopula020401.
    Select Case p_eSocial_Versao_Layout
      Case "02.00.00"
        objeSocialPopula = New clseSocialPopula020000
        Exit Select
      Case "02.02.02"
        objeSocialPopula = New clseSocialPopula020202
        Exit Select
      Case "02.04.00"
        objeSocialPopula = New clseSocialPopula020400
        Exit Select
      Case "02.04.01"
        objeSocialPopula = New clseSocialPopula020401
        Exit Select
      Case "02.04.02"
        objeSocialPopula = New clseSocialPopula020402
        Exit Select
      Case "02.05.00"
        objeSocialPopula = New clseSocialPopula020500
        Exit Select
    End Select

    ' glfErro is never cleared in this class, so TemErro also reflects an earlier failed call.
    If Not objeSocialPopula.Atualiza() Then
      PopulaTabela = False
      glfErro = objeSocialPopula.ObtemErro()
    Else
      objeSocialPopula = Nothing
      PopulaTabela = True
    End If

  End Function

End Class
