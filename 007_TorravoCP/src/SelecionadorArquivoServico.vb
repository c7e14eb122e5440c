''' <summary>
''' Checks and builds SIOPE file names of the form M, the first six digits of the IBGE code,
''' underscore, exercise, underscore, bimester. ValidarArquivoImportacaoSIOPE splits the name after
''' its first character on underscores. It accepts the name only when it starts with M, the code
''' matches the system's, the exercise equals glbExercicio and the bimester digit is at most 6. An
''' unset system code gets its own message; every other outcome, including a conversion error, falls
''' through to trataErro and reports an invalid name. ObterNomeArquivoSiope produces the same
''' pattern and raises error 9111 when the stored code has fewer than six digits.
''' </summary>
Public Class SelecionadorArquivoServico

    Public Function ValidarArquivoImportacaoSIOPE(parNomeArquivo As String, ByRef parMensagemErro As String) As Boolean
        On Error GoTo trataErro
        Dim locCodigoIBGEsistema, locCodigoIBGEarquivo As Integer, locExercicioArquivo, locBimestre As Integer
        Dim locDAO As New SelecionadorArquivoDAO

        Dim partesNomeArquivo As String() = Split(Mid(parNomeArquivo, 2), "_")

        locCodigoIBGEarquivo = partesNomeArquivo(0)
        locExercicioArquivo = partesNomeArquivo(1)
        locBimestre = CStr(Mid(partesNomeArquivo(2), 1, 1))

        'II - Letra maiúscula M seguida do CÓDIGO IBGE, sem o dígito verificador;
        If (Mid(parNomeArquivo, 1, 1) = "M") Then
            locCodigoIBGEsistema = Mid(CStr(locDAO.ObterCodigoIBGE), 1, 6)
            If locCodigoIBGEsistema = 0 Then
                parMensagemErro = "Código IBGE não cadastrado no sistema.{0}{1}Efetue a inclusão através da funcionalidade 'Dados da Instituição' disponível em 'GARMETIX CP\Utilitários\Parâmetros\Dados da Instituição'.".Formatar(vbCrLf, vbCrLf)

                Return False
            End If
            'III - Seguida do ano de exercício;
            If locCodigoIBGEarquivo = locCodigoIBGEsistema AndAlso locExercicioArquivo = CShort(glbExercicio) AndAlso locBimestre <= 6 Then
                Return True
            End If
        End If

trataErro:
        parMensagemErro = "Nome do arquivo inválido."
        Return False

    End Function

    Public Function ObterNomeArquivoSiope(parBimestre As enuBimestre) As String

        Try
            Dim locDAO As New SelecionadorArquivoDAO

            If VBLibrary.VB6Methods.Len6(Mid(locDAO.ObterCodigoIBGE(), 1, 6)) < 6 Then
                Err.Raise(9111, "SelecionadorArquivoServico", "Código IBGE não cadastrado no sistema.{0}{1}Efetue a inclusão através da funcionalidade 'Dados da Instituição' disponível em 'GARMETIX CP\Utilitários\Parâmetros\Dados da Instituição'.".Formatar(vbCrLf, vbCrLf))
            End If

            Return "M" & Mid(locDAO.ObterCodigoIBGE(), 1, 6) & "_" & glbExercicio & "_" & parBimestre
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

End Class
