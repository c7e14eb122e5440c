' Turns the text typed by a user into a representative. Text longer than five characters is
' checked as a CPF (up to eleven characters) or as a CNPJ (longer) and then looked up by document.
' Shorter text is looked up as a numeric code. A second routine opens the representative
' registration form modally, preset with a supplier and a representative code.
Imports SULibrary
Imports SUControls
Imports SULibrary.ClassesXLIB
Imports Newtonsoft.Json

Public Class clsRepresentanteService
    Public Shared Function CarregaRepresentante(ByVal campoBusca As String) As clsRepresentanteRepository.Representante
        Dim representante As clsRepresentanteRepository.Representante

        ' Length is measured on the text as given, before the repository strips punctuation:
        ' "12345678909" takes the CPF check, and "123" is looked up as code 123.
        If Not String.IsNullOrEmpty(campoBusca) AndAlso campoBusca.Length > 5 Then
            If campoBusca.Length <= 11 Then
                If Not supValidaCPFString(campoBusca) Then
                    LancaMsgInterrupcao("CPF inválido.", Nothing)
                End If
            Else
                If Not supValidaCGCString(campoBusca) Then
                    LancaMsgInterrupcao("CNPJ inválido.", Nothing)
                End If
            End If

            representante = clsRepresentanteRepository.CarregaRepresentantePorDocumento(campoBusca)
        Else
            ' Empty or non-numeric text reaches CInt here, which throws an InvalidCastException.
            representante = clsRepresentanteRepository.CarregaRepresentante(CInt(campoBusca))
        End If

        If representante Is Nothing Then
            LancaMsgInterrupcao("Representante não cadastrado.", Nothing)
        End If

        Return representante
    End Function

    Public Shared Sub ChamaCadastroRepresentante(ByVal formPai As ISUForm,
                                                 ByVal codigoFornecedor As Integer,
                                                 ByVal codigoRepresentante As String)
        ' The menu functionality is initialised before the form is built, and the result is passed
        ' to TrataBoolEx.
        TrataBoolEx(fugInicializaFuncionalidade("mnuRepresentante", "&Representante Legal/Comercial"))
        Dim formModal As New clsFormModalMdi
        Dim formRepresentante As New frmCadastroRepresentante

        formRepresentante.cdFornecedorCredenciamento = codigoFornecedor
        formRepresentante.CdRepresentanteCredenciamento = codigoRepresentante

        formModal.ExibeFormulario(formPai, formRepresentante, Nothing, Nothing, Nothing)
    End Sub
End Class
