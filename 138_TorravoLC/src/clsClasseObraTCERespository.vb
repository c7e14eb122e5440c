' Looks up TCE work classes in TIPO_FAMILIA_TCE. One method turns a class code, country and UF
' into the row's PKID, and the other turns a PKID into its DS_TIPO_FAMILIA description.
Imports [AS].Comum
Public Class clsClasseObraTCERespository

    Public Shared Function RecuperaIDClasseObraTCE(parCdClasseObra As Int16, parCdPais As Int32, parCdUF As Int32) As Int16

        ' The result is returned as Int16, although country and UF arrive as Int32.
        Return clsSQL.RetornaValorSqlInteiro("SELECT PKID As ID " &
                                      "  FROM TIPO_FAMILIA_TCE " &
                                      " WHERE CD_PAIS = " & parCdPais &
                                      "   AND CD_UF = " & parCdUF &
                                      "   AND CD_TIPO_FAMILIA = " & parCdClasseObra, "ID")

    End Function

    Public Shared Function RecuperaDescricaoClasseObraTCE(parIdClasseObra As Int16) As String
        Dim sqlSelect As String = String.Empty

        Using qryClasse As New Global.[AS].Comum.clsQuery
            qryClasse.Append("SELECT DS_TIPO_FAMILIA ")
            qryClasse.Append("	 FROM TIPO_FAMILIA_TCE ")
            qryClasse.Append($"	WHERE PKID = {parIdClasseObra}")

            qryClasse.Open()

            sqlSelect = qryClasse.Field("DS_TIPO_FAMILIA").AsString
        End Using

        Return sqlSelect

    End Function

End Class
