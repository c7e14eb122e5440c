' Declares a public class that currently holds no members.
Imports [AS].Comum

Public Class clsConsultaProcessoService

End Class
