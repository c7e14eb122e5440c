''' <summary>
''' Groups its fields in three blocks: the Integer pair EmpresaDoCargoInt and CodigoDoCargoInt, the
''' String fields from CodigoDoCargo to ResponsavelPelaEntidade, and the GP block at the end. No
''' code ties CodigoDoCargo to CodigoDoCargoInt or either one to CodigoDoCargoGP, so each has to be
''' set on its own; unset Integers read 0.
''' </summary>
Public Class TceCsvCargos
    Inherits TceCsvBase

    Public Property Municipio As String
    Public Property NomeDaEntidade As String

    Public Property EmpresaDoCargoInt As Integer
    Public Property CodigoDoCargoInt As Integer

    Public Property CodigoDoCargo As String
    Public Property NomeDoCargo As String
    Public Property TipoDeCargo As String
    Public Property RegimeJuridico As String
    Public Property Escolaridade As String
    Public Property ExercicioDeAtividade As String
    Public Property FormaDeProvimento As String
    Public Property HorasMaximasDeTrabalhoSemanal As Integer
    Public Property CargoPolitico As String
    Public Property ResponsavelPelaEntidade As String

    Public Property EmpresaDoCargoGP As Integer
    Public Property CodigoDoCargoGP As Integer
    Public Property NomeDoCargoGP As String

End Class
