Imports GARMETIX.Financeira.Dominio
''' <summary>
''' Entidade de domínio que representa um tipo de convenio
''' </summary>
Public Class TipoConvenioViewModel

    ''' <summary>
    ''' Código do tipo de convenio
    ''' </summary>
    Public Property Codigo As TipoConvenioEnumerador

    ''' <summary>
    ''' Descrição do tipo de convenio
    ''' </summary>
    Public Property Descricao As String

    ''' <summary>
    ''' Data de vigencia
    ''' </summary>
    Public Property DataVigencia As Date

    ''' <summary>
    ''' Indicador de situação
    ''' </summary>
    Public Property Situacao As Int16

    ''' <summary>
    ''' Plain Int16, separate from the enum Codigo; nothing here converts between them.
    ''' </summary>
    Public Property InTipoConvenio As Int16

End Class
