''' <summary>
''' Parallels TceCsvCargos, but here EmpresaDaFuncao and CodigoDaFuncao exist both as Strings and as
''' Integer Int members, plus GP counterparts. The class keeps no consistency between these forms,
''' so filling one leaves the others at Nothing or 0.
''' </summary>
Public Class TceCsvFuncoes
    Inherits TceCsvBase

    Public Property Municipio As String
    Public Property NomeDaEntidade As String

    Public Property EmpresaDaFuncaoInt As Integer
    Public Property CodigoDaFuncaoInt As Integer
    Public Property EmpresaDaFuncao As String
    Public Property CodigoDaFuncao As String

    Public Property NomeDaFuncao As String
    Public Property TipoDeFuncao As String
    Public Property RegimeJuridico As String
    Public Property Escolaridade As String
    Public Property ExercicioDeAtividade As String
    Public Property FormaDeProvimento As String
    Public Property HorasMaximasDeTrabalhoSemanal As Integer

    Public Property EmpresaDaFuncaoGP As Integer
    Public Property CodigoDaFuncaoGP As Integer
    Public Property NomeDaFuncaoGP As String


End Class
