''' <summary>
''' Picks the statement-reading service for a bank by its numeric bank code, returning a new
''' instance on each call. Only codes 1 and 104 look at parExtensaoArquivo: when it equals the
''' description of the OFX value of NomeExtensaoArquivoImportacaoExtratoEnum they get an OFX reader,
''' otherwise a TXT reader (code 1) or an OFC reader (code 104), which includes the default empty
''' extension. Unlisted codes return Nothing.
''' </summary>
Public NotInheritable Class LeituraArquivoOFXFactory

  Public Shared Function Obter(ByVal parBanco As Integer, Optional ByVal parExtensaoArquivo As String = "") As ILeituraArquivoOFXServico

    Select Case parBanco
      Case 1 'Banco do Brasil
        If parExtensaoArquivo.Equals(GARMETIX.Financeira.Dominio.Core.EnumHelper.GetEnumDescription(GARMETIX.Financeira.FM.Dominio.NomeExtensaoArquivoImportacaoExtratoEnum.OFX)) Then
          Return New LeituraArquivoOFXBancoBrasilServico
        Else
          Return New LeituraArquivoTXTBancoBrasilServico
        End If
      Case 33 'Santander
        Return New LeituraArquivoOFXSantanderServico
      Case 41 'Banrisul
        Return New LeituraArquivoOFXBanrisulServico
      Case 104 ' Caixa Econômica Federal
        If parExtensaoArquivo.Equals(GARMETIX.Financeira.Dominio.Core.EnumHelper.GetEnumDescription(GARMETIX.Financeira.FM.Dominio.NomeExtensaoArquivoImportacaoExtratoEnum.OFX)) Then
          Return New LeituraArquivoOFXCaixaServico
        Else
          Return New LeituraArquivoOFCCaixaServico
        End If
      Case 237 'Bradesco
        Return New LeituraArquivoOFXBradescoServico
      Case 341 ' Itau
        Return New LeituraArquivoOFXItauServico
      Case 748 ' Banco Sicredi
        Return New LeituraArquivoOFXBancoSicrediServico
      Case 756 ' Banco Sicoob
        Return New LeituraArquivoOFXSicoobServico
      Case Else
        Return Nothing
    End Select
  End Function

End Class
