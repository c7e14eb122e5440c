' Part of a data-access class implementing IDeParaNaturezaDao; constructing it creates the
' clsContainerDB held in glfTabelaDePara.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.Aplicacao.DominioException

Partial Public Class DeParaNaturezaDao
	Implements IDeParaNaturezaDao
	Private glfTabelaDePara As clsContainerDB
       ''' <summary>
       ''' String-to-integer lookups; the constructor here does not create them.
       ''' </summary>
       Dim glfDicionarioNaturezaDE As Generic.Dictionary(Of String, Integer)
       Dim glfDicionarioNaturezaPara As Generic.Dictionary(Of String, Integer)


       Public Sub New()
           glfTabelaDePara = New clsContainerDB

       End Sub


   End Class
