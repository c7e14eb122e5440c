' Loads the registration of one habilitação document type, keyed by tpHabilitacao and
' cdHabilitacao. The result goes into a plain data class holding the type's description and
' whether it controls validity and requires a certificate number.
Imports [AS].Comum

Public Class clsDocumentosExigidosRepository

    Public Shared Function GetDocumentoHabilitacao(tpHabilitacao As Integer, cdHabilitacao As Integer) As clsDocumentoHabilitacao
        Using qryDoc = clsQuery.NewRaw("")
            qryDoc.Append("select daHabilitacao, inControlaValidade, inExigeNrCertidao")
            qryDoc.Append("from Habilitacao")
            qryDoc.Append($"where tpHabilitacao={tpHabilitacao} and cdHabilitacao={cdHabilitacao}")
            qryDoc.Open()
            ' A missing registration is an error here rather than a Nothing result, so callers
            ' always get a filled object or an exception.
            If qryDoc.Empty Then Throw New Exception("Cadastro do Tipo de Documento de Habilitação não encontrado")
            ' The key fields come from the arguments, not from the row; only the description and
            ' the two flags are read.
            Return New clsDocumentoHabilitacao() With {.tpHabilitacao = tpHabilitacao,
                                                       .cdHabiltiacao = cdHabilitacao,
                                                       .Descricao = qryDoc.Field("daHabilitacao").AsString,
                                                       .ControlaValidade = qryDoc.Field("inControlaValidade").AsBoolean,
                                                       .ExigeNumCertidao = qryDoc.Field("inExigeNrCertidao").AsBoolean}
        End Using
    End Function

    Public Class clsDocumentoHabilitacao
        Public tpHabilitacao As Integer
        Public cdHabiltiacao As Integer
        Public Descricao As String
        Public ControlaValidade As Boolean

        Public ExigeNumCertidao As Boolean

    End Class

End Class
