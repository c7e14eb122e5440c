' Reads and writes the links between PPA programs and sustainable development targets, one row per
' pair of program ID and target ID. Reads select every column and let supEnumeraSQL map rows to
' PPAProgramaObjetivoMeta objects, keeping the first row for a single lookup or materializing a
' list otherwise. Writes go through supExecutaSQL and return its Boolean result. Removal works per
' program, so changing a program's set of targets means calling Remover and then Adicionar once
' per target.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class PPAProgramaObjetivoMetaDAO
    Implements IPPAProgramaObjetivoMetaDAO

#Region "Construtores"

#End Region
#Region "Atributos"

#End Region
#Region "Propriedades"

#End Region
#Region "Métodos"

    ''' <summary>
    ''' Because the instance has no fields or owned resources, disposing it only suppresses
    ''' finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' Retornar uma única meta de programa para um determinado ID.
    ''' </summary>
    ''' <param name="parID"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As PPAProgramaObjetivoMeta Implements IPPAProgramaObjetivoMetaDAO.Obter
        Dim vSQL As String

        vSQL = "SELECT * " & _
               "  FROM PPAPROGRAMA_OBJETIVO_META" & _
               "  WHERE ID = " & parID & _
               " ORDER BY ID"

        ' Yields Nothing when no link has the given ID.
        Return supEnumeraSQL(Of PPAProgramaObjetivoMeta)(vSQL, DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA).FirstOrDefault
    End Function


    ''' <summary>
    ''' Consultar todas as metas dos programas.
    ''' </summary>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of PPAProgramaObjetivoMeta) Implements IPPAProgramaObjetivoMetaDAO.ObterTodos
        Dim vSQL As String

        vSQL = "SELECT * " & _
               "  FROM PPAPROGRAMA_OBJETIVO_META" & _
               " ORDER BY ID"

        Return supEnumeraSQL(Of PPAProgramaObjetivoMeta)(vSQL, DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA).ToList
    End Function


    ''' <summary>
    ''' Retornar todos os objetivos metas associados a um programa.
    ''' </summary>
    ''' <param name="parIDPrograma"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function ObterMetaPorPrograma(parIDPrograma As Integer, parDataBasePPA As DAODatabase) As ICollection(Of PPAProgramaObjetivoMeta) Implements IPPAProgramaObjetivoMetaDAO.ObterMetaPorPrograma
        Dim vSQL As String

        ' Filters by program ID. The resulting list is ordered by the link's own ID, not by
        ' target.
        vSQL = "SELECT * " & _
               " FROM PPAPROGRAMA_OBJETIVO_META " & _
               " WHERE ID_PPAPROGRAMA = " & parIDPrograma & _
               " ORDER BY ID"

        Return supEnumeraSQL(Of PPAProgramaObjetivoMeta)(vSQL, DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA).ToList
    End Function


    ''' <summary>
    ''' Adicionar uma meta a um programa.
    ''' </summary>
    ''' <param name="parPPAProgramaObjetivoMeta"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function Adicionar(parPPAProgramaObjetivoMeta As PPAProgramaObjetivoMeta, parDataBasePPA As DAODatabase) As Boolean Implements IPPAProgramaObjetivoMetaDAO.Adicionar
        Dim vSQL As String

        ' Only the program and target IDs are written. No duplicate check is made, so adding the
        ' same pair twice stores two rows unless the table itself forbids it.
        vSQL = "INSERT INTO PPAPROGRAMA_OBJETIVO_META (" & _
               "   ID_PPAPROGRAMA " & _
               " , ID_META_DESENVOLVIMENTO_SUSTENTAVEL" & _
               " ) VALUES (" & _
               "  " & parPPAProgramaObjetivoMeta.ID_PPAPROGRAMA & _
               " ," & parPPAProgramaObjetivoMeta.ID_META_DESENVOLVIMENTO_SUSTENTAVEL & _
                    ")"

        ' The Boolean from supExecutaSQL is passed through unchanged to report whether the insert
        ' ran.
        Return supExecutaSQL(vSQL, DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA)
    End Function


    ''' <summary>
    ''' Remover as metas de um programa.
    ''' </summary>
    ''' <param name="idPPAPrograma"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function Remover(idPPAPrograma As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IPPAProgramaObjetivoMetaDAO.Remover
        Dim vSQL As String

        ' Deletes every link of the program in one statement and leaves other programs' links
        ' untouched.
        vSQL = "DELETE FROM PPAPROGRAMA_OBJETIVO_META " & _
               "      WHERE ID_PPAPROGRAMA = " & idPPAPrograma

        Return supExecutaSQL(vSQL, DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA)
    End Function


#End Region

End Class
