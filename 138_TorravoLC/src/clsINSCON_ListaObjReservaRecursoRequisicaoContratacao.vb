Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports [AS].Comum
''' <summary>
''' Lista Dos objetos da Reserva de recurso do LC
''' </summary>
Public Class clsINSCON_ListaObjReservaRecursoRequisicaoContratacao
    Inherits clsListaObj(Of Torravo.LC.clsINSCON_objReservaRequisicaoContratacao)

#Region " New() "

    ''' <summary>
    ''' The list starts empty. This file runs with Option Strict Off, so implicit conversions
    ''' compile here.
    ''' </summary>
    Public Sub New()
        MyBase.New(New List(Of Torravo.LC.clsINSCON_objReservaRequisicaoContratacao)())
    End Sub

#End Region

#Region " Métodos "
    ''' <summary>
    ''' Left empty, so items keep the order in which they were added.
    ''' </summary>
    Public Overrides Sub OrdenaPadrao()
    End Sub

#End Region

End Class
