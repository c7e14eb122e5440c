' Looks up when a record was removed and by whom, from an exclusion table named by the caller, and
' returns both as display text.
Imports [AS].Comum

Public Class clsEsfingeInfoRepository


   ''' <summary>
   ''' The table must have ID, DATA_EXCLUSAO and CODIGO_USUARIO. Nothing is returned when the ID has
   ''' no row or when its user is missing from USUARIO.
   ''' </summary>
   Public Shared Function RetornaInfoExclusao(idRegistroExc As Integer, nomeTabela As String) As clsInfoExclusao

      Using query As New clsQuery()
      With query

         .Append("SELECT T.DATA_EXCLUSAO, ")
         .Append("	   T.CODIGO_USUARIO,")
         .Append("	   U.NmCompletoUsuario AS NOME_USUARIO")
         .Append($"FROM {nomeTabela} T")
         .Append("INNER JOIN USUARIO U ON U.CdUsuario = T.CODIGO_USUARIO")
         .Append($"WHERE T.ID = {idRegistroExc}")

         .Open()

         If .HasRecords Then
            ' Usuario combines code and name, so code 12 gives "12 - " followed by the full name,
            ' and the date keeps hours and minutes. Returning inside Using still disposes the
            ' query.
            Return New clsInfoExclusao(clsString.FmtDataHoraMin(.Field("DATA_EXCLUSAO").AsDate),
                                       $"{.Field("CODIGO_USUARIO").AsString} - {.Field("NOME_USUARIO").AsString}")
         End If

      End With
      End Using

      Return Nothing

   End Function


   Public Class clsInfoExclusao

      Public Sub New(dataHora As String, usuario As String)
         Me.DataHora = dataHora
         Me.Usuario = usuario
      End Sub

      Public Property DataHora As String
      Public Property Usuario As String

   End Class

End Class
