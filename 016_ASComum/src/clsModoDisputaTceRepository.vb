' Looks up the ID of the MODO_DISPUTA_TCE row for a given ID_UNIDADEFEDERACAO and CODIGO, quoting
' the code with clsSQL.StringToSQL and reading the value with clsSQL.LerValorAsInteger.
Imports TorravoTextoLegal

Public Class clsModoDisputaTceRepository

    Public Overloads Shared Function RetornaId(idUnidadeFederacao As Integer, codigo As String) As Integer

        Return clsSQL.LerValorAsInteger(String.Format("SELECT ID 
                                          FROM MODO_DISPUTA_TCE 
                                          WHERE ID_UNIDADEFEDERACAO = {0} 
                                            AND CODIGO = {1} ",
                                              idUnidadeFederacao,
                                              clsSQL.StringToSQL(codigo, False)
                                              ))

    End Function

End Class
