' Declares storage for Anexo06Linha rows. It adds one row at a time and reads one exercise's rows
' of a given type, with the option of analytic rows only.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface IAnexo06LinhaDAO
    Inherits IDisposable

    Function Adicionar(ByVal anexo06Linha As Anexo06Linha,
                       ByVal parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' When parSomenteAnaliticas is True, the read keeps only analytic rows.
    ''' </summary>
    Function ObterTodos(ByVal parExercicio As Integer,
                        ByVal parTipo As String,
                        ByVal parSomenteAnaliticas As Boolean,
                        ByVal parDataBasePPA As DAODatabase) As ICollection(Of Anexo06Linha)

End Interface
