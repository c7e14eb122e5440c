' Inserts and lists TIPO_MEIO_TRANSPORTE rows on the DAODatabase the caller passes in, mapping
' reads into TipoMeioTransporte through supEnumeraSQL. Dispose follows the two-level dispose
' pattern, with an overridable hook that does nothing here.
Imports System.Collections.Generic
Imports System.Linq
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class TipoMeioTransporteDao
    Implements ITipoMeioTransporteDao

    ''' <summary>
    ''' This empty hook is where a subclass can release its own resources; the public Dispose always
    ''' calls it with True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parTipo As TipoMeioTransporte, parDataBaseCPI As VBLibrary.DAODatabase) As Boolean Implements ITipoMeioTransporteDao.Adicionar
        Dim sSQL As String

        ' The object's Codigo property fills the ID column, so for this type the code and the row
        ' ID are the same value.
        sSQL = "INSERT INTO TIPO_MEIO_TRANSPORTE" _
             & "(" _
             & "   ID" _
             & " , DESCRICAO" _
             & ")" _
             & " VALUES " _
             & "(" _
             & String.Format("  {0}", parTipo.Codigo) _
             & String.Format(", {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parTipo.Descricao)) _
             & ")"

        Return supExecutaSQL(sSQL, 512, parDataBaseCPI)
    End Function

    Public Function ObterTodos(parDataBaseCPI As DAODatabase) As ICollection(Of TipoMeioTransporte) Implements ITipoMeioTransporteDao.ObterTodos
        Dim sSQL As String

        sSQL = " SELECT * FROM TIPO_MEIO_TRANSPORTE" _
             & " ORDER BY ID"

        ' sSQL is always set above, so ?.ToString() just returns it. ToList runs the query now and
        ' returns every row in ID order.
        Return supEnumeraSQL(Of TipoMeioTransporte)(sSQL?.ToString(), 512, parDataBaseCPI).ToList()
    End Function
End Class
