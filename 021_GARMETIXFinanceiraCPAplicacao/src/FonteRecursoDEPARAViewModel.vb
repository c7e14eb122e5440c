''' <summary>
''' Plain data row that pairs cdFonteRecursoDE with cdFonteRecursoPARA under an Id and a 16-bit
''' Exercicio.
''' </summary>
Public Class FonteRecursoDEPARAViewModel

    Public Property Id As Integer

    Public Property Exercicio As Int16

    Public Property cdFonteRecursoDE As Integer

    Public Property cdFonteRecursoPARA As Integer

End Class
