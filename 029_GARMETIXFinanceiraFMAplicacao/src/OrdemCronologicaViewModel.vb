' Carries a chronological order record: its identity, legal basis id, management unit, and the
' user codes and dates for creation, change, publication and archiving. It also holds a status, a
' description, a sort position and two collections of criterion fields and ordering fields.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.FM.Dominio

Public Class OrdemCronologicaViewModel
    Public Property Id As Integer
    Public Property IdFundamentoLegal As Integer
    Public Property CodigoUnidadeGestora As Int16
    Public Property CodigoUsuarioCriacao As Int16
    Public Property CodigoUsuarioAlteracao As Int16
    Public Property CodigoUsuarioPublicacao As Int16
    Public Property CodigoUsuarioArquivamento As Int16
    ''' <summary>
    ''' These DateTime properties are not nullable, so a stage that never happened still holds a
    ''' value, DateTime.MinValue unless set.
    ''' </summary>
    Public Property DataCriacao As DateTime
    Public Property DataAlteracao As DateTime
    Public Property DataPublicacao As DateTime
    Public Property DataArquivamento As DateTime
    Public Property Status As StatusOrdemCronologica
    Public Property Codigo As Int32
    Public Property Descricao As String
    Public Property Ordem As Int16
    Public Property ListaCampoCriterio As ICollection(Of OrdemCronologicaCampoCriterioViewModel)
    Public Property ListaCampoOrdenacao As ICollection(Of OrdemCronologicaCampoOrdenacaoViewModel)

    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
End Class
