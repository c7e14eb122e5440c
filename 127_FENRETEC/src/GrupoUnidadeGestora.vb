' Lists management unit groups with their descriptions, reading them through the inherited Find
' into GrupoUnidadeGestora objects.
Imports Torravo.AdmDados.Common.DAO

Public Class GrupoUnidadeGestora
    Property codigoGrupoUnidadeGestora As String
    Property dsGrupoUnidadeGestora As String
    Private [Async] As Object
End Class

Public Class GrupoUnidadeGestoraDao
    Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of GrupoUnidadeGestora)

    Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of GrupoUnidadeGestora)
        ' The code is left-padded with zeros to four characters, so 12 becomes "0012", and group
        ' 9998 is excluded. Params is not used.
        Dim sql As String = "SELECT Replicate('0', (4 - Len(cdgrupounidadegestora))) + cast(cdgrupounidadegestora as varchar(4)) AS cdgrupounidadegestora , cast(dsGrupoUnidadeGestora  as varchar) dsGrupoUnidadeGestora    FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora <> 9998 "

        Dim lista As New List(Of GrupoUnidadeGestora)
        Dim dr = Me.Find(sql, "CPE")

        Do While dr.Read
            Dim item As New GrupoUnidadeGestora
            item.codigoGrupoUnidadeGestora = dr.GetString("cdGrupoUnidadeGestora")
            item.dsGrupoUnidadeGestora = dr.GetString("dsGrupoUnidadeGestora")
            lista.Add(item)
        Loop
        dr.Close()

        ' An empty query result gives an empty list, never Nothing.
        Return lista
    End Function

End Class
