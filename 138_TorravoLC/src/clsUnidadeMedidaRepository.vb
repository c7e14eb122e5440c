' Reads units of measure from UnidadeMedida: a description by code, the SQL for an F2 lookup, and
' full unit objects by code or by abbreviation. The two CarregaUnidadeMedida overloads differ on a
' missing unit: the code overload returns Nothing, while the abbreviation overload returns a
' substitute object.
Imports [AS].Comum

Public Class clsUnidadeMedidaRepository
    Public Shared Function ConsultaDescricaoUnidadeMedida(parCodigoUnidadeMedida As Integer) As String
        Dim sqlConsultaDescricao As String = "SELECT dsUnidadeMedida FROM UnidadeMedida" & _
                                             " WHERE cdUnidadeMedida = " & parCodigoUnidadeMedida

        Return clsSQL.LerValorAsString(sqlConsultaDescricao)
    End Function

    ''' <summary>
    ''' The lookup lists the code, description and abbreviation of every unit, ordered by
    ''' description.
    ''' </summary>
    Public Shared Function MontaSQLConsultaF2() As String
        Return "SELECT cdUnidadeMedida, dsUnidadeMedida, " & _
               "sgUnidadeMedida" & _
               " FROM UnidadeMedida" & _
               " ORDER BY dsUnidadeMedida"
    End Function

    Public Shared Function CarregaUnidadeMedida(ByVal pCodigo As Integer) As clsUnidadeMedidaObj
        Dim objUnidadeMedida As New clsUnidadeMedidaObj()

        Dim strSQL As String = "SELECT cdUnidadeMedida, dsUnidadeMedida, sgUnidadeMedida" &
                               " FROM UnidadeMedida" &
                               " WHERE cdUnidadeMedida = " & pCodigo

        Using objQ As clsQuery = New clsQuery(strSQL)
            objQ.Open()

            ' Returning inside the Using block still disposes objQ.
            If Not objQ.HasRecords Then Return Nothing

            objUnidadeMedida.Codigo = objQ.Field("cdUnidadeMedida").AsInteger
            objUnidadeMedida.Descricao = objQ.Field("dsUnidadeMedida").AsString
            objUnidadeMedida.Sigla = objQ.Field("sgUnidadeMedida").AsString
        End Using

        Return objUnidadeMedida
    End Function

    Public Shared Function CarregaUnidadeMedida(ByVal pSigla As String) As clsUnidadeMedidaObj
        Dim objUnidadeMedida As New clsUnidadeMedidaObj()

        Dim strSQL As String = "SELECT cdUnidadeMedida, dsUnidadeMedida, sgUnidadeMedida" &
                               " FROM UnidadeMedida" &
                               " WHERE sgUnidadeMedida = " & clsSQL.StringToSQL(pSigla)

        Using objQ As clsQuery = New clsQuery(strSQL)
            objQ.Open()

            ' An unknown abbreviation yields code 0, with the abbreviation used as both
            ' description and sigla, so callers still get an object; for example, 'xyz' not found
            ' gives Codigo 0, Descricao 'xyz', Sigla 'xyz'.
            If Not objQ.HasRecords Then
                objUnidadeMedida.Codigo = 0
                objUnidadeMedida.Descricao = pSigla
                objUnidadeMedida.Sigla = pSigla

                Return objUnidadeMedida
            End If

            objUnidadeMedida.Codigo = objQ.Field("cdUnidadeMedida").AsInteger
            objUnidadeMedida.Descricao = objQ.Field("dsUnidadeMedida").AsString
            objUnidadeMedida.Sigla = objQ.Field("sgUnidadeMedida").AsString
        End Using

        Return objUnidadeMedida
    End Function
End Class
