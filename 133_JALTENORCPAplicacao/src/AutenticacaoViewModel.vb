''' <summary>
''' Groups six string values, among them a web service address, an access code and a password, into
''' one object handed around as a unit.
''' </summary>
Public Class AutenticacaoViewModel

    ''' <summary>
    ''' Arguments map one-to-one onto the properties in the same order, with no checks, so Nothing
    ''' or empty strings are stored as given.
    ''' </summary>
    Public Sub New(ByVal enderecoWebService As String, ByVal codigoUg As String, ByVal descricaoEmpresaTI As String, ByVal descritivoSoftware As String, ByVal codigoAcesso As String, ByVal senha As String)
        Me.ENDERECO_WEB_SERVICE = enderecoWebService
        Me.CODIGO_UNIDADE_GESTORA = codigoUg
        Me.DESCRICAO_EMPRESA_TI = descricaoEmpresaTI
        Me.DESCRITIVO_SOFTWARE = descritivoSoftware
        Me.CODIGO_ACESSO = codigoAcesso
        Me.SENHA = senha
    End Sub

    Public Property ENDERECO_WEB_SERVICE As String

    Public Property CODIGO_UNIDADE_GESTORA As String

    Public Property DESCRICAO_EMPRESA_TI As String

    Public Property DESCRITIVO_SOFTWARE As String

    Public Property CODIGO_ACESSO As String

    Public Property SENHA As String

End Class
