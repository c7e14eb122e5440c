''' <summary>
''' Builds a SULibrary.clsContainer from a digital document's data and its list of signers.
''' AsContainer copies each string property under a key of the same name, with one exception:
''' DsDocumento is written under "mensagem". The signers go into a second container, which is stored
''' under the key "assinantes". Callers fill the properties first and then call AsContainer once
''' they need the container.
''' </summary>
Public Class clsEnvioDocumentoDigital

    Property produto As String
    Property municipio As String
    Property entidade As String
    Property cnpj_entidade As String
    Property orgao As String
    Property unidade_orcamentaria As String
    Property unidade_executora As String
    Property nome_documento As String
    Property numero_documento As String
    Property exercicio As String
    Property tipo_documento As String
    Property assinantes As List(Of clsAssinantes)
    Property chave_1Doc As String
    Property DsDocumento As String

    Class clsAssinantes
        Property tipo As String
        Property nome As String
        Property cpf As String
        Property email As String
    End Class

    Public Function AsContainer() As SULibrary.clsContainer
        Dim objContainer As New SULibrary.clsContainer

        objContainer("produto").AsString = produto
        objContainer("municipio").AsString = municipio
        objContainer("entidade").AsString = entidade
        objContainer("cnpj_entidade").AsString = cnpj_entidade
        objContainer("orgao").AsString = orgao
        objContainer("unidade_orcamentaria").AsString = unidade_orcamentaria
        objContainer("unidade_executora").AsString = unidade_executora
        objContainer("nome_documento").AsString = nome_documento
        objContainer("numero_documento").AsString = numero_documento
        objContainer("exercicio").AsString = exercicio
        objContainer("tipo_documento").AsString = tipo_documento
        objContainer("mensagem").AsString = DsDocumento

        ' The parent key "hash_pai" is written only when both conditions hold: the shared
        ' clsDocumentoDigital flag is on and chave_1Doc is neither Nothing nor empty. Otherwise
        ' the key is left out.
        If (clsDocumentoDigital.UtilizaProcessoAdm1Doc) Then
            If Not String.IsNullOrEmpty(chave_1Doc) Then
                objContainer("hash_pai").AsString = chave_1Doc
            End If
        End If
        ' The assinantes list must be set before this call, because For Each over Nothing throws.
        ' An empty list still stores an empty nested container.
        Dim objContainerAssinantes As New SULibrary.clsContainer
        For Each assinante In assinantes
            ' Insert() is called before each signer's four fields are assigned, so that those
            ' fields belong to that signer's entry in the nested container.
            objContainerAssinantes.Insert()
            objContainerAssinantes("tipo").AsString = assinante.tipo
            objContainerAssinantes("nome").AsString = assinante.nome
            objContainerAssinantes("cpf").AsString = assinante.cpf
            objContainerAssinantes("email").AsString = assinante.email
        Next

        objContainer("assinantes").AsObject = objContainerAssinantes

        Return objContainer
    End Function

End Class
