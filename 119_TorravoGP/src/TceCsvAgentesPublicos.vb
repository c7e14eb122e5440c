''' <summary>
''' Holds one record's fields as plain auto-properties with no validation; unset strings stay
''' Nothing and an unset DataDeNascimento stays DateTime.MinValue.
''' </summary>
Public Class TceCsvAgentesPublicos
    Inherits TceCsvBase
    Public Property Municipio As String
    Public Property NomeDaEntidade As String
    Public Property NomeDoAgentePublico As String
    Public Property Cpf As String
    Public Property PisPasep As String
    Public Property DataDeNascimento As DateTime
    Public Property Sexo As String
    Public Property Nacionalidade As String
    Public Property Escolaridade As String
    Public Property Especialidade As String
End Class
