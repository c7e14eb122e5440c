' Declares two abstract operations on an event of type T and a reference date; only one of them
' takes an extra Boolean flag.
Option Strict On
Option Explicit On

Imports VB = SULibrary.VBCore

Imports [AS].Comum.clsSQL

Public MustInherit Class clsPC_Controller(Of T)


    Public MustOverride Sub Gera(evento As T, dataReferencia As Date, somenteValidarCriticas As Boolean)
    Public MustOverride Sub GeraSemCriticas(evento As T, dataReferencia As Date)

End Class
