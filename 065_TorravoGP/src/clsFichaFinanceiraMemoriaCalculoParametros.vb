' Carries the calling form and a set of string, short and integer values as one object; it has
' only auto-implemented properties, with no defaults, validation or logic.
Imports VBLibrary

Public Class clsFichaFinanceiraMemoriaCalculoParametros
    Public Property FormChamador As VB6Form
    Public Property CdMatricula As String
    Public Property SqContrato As Short
    Public Property NmFuncionario As String
    Public Property DtFicha As String
    Public Property TipoCalculo As String
    Public Property SequenciaCalculo As String
    Public Property CdVerba As Integer
    Public Property DsVerba As String
    Public Property MemoriaCalculo As String
End Class
