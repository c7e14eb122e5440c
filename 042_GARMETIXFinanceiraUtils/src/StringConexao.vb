' Derives a fiscal year from a connection string by comparing it in upper case against "DATABASE="
' plus PrefixoPPA without its last character.
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Module StringConexao

   Public Function fugObterExercicioStringdeConexao(parStringConexao As String) As Int16
      Dim varDatabasePPA As String

      Dim varDatabase As String
      Dim varPosicao As Integer

      varDatabasePPA = UCase(ParametrosSistema.PrefixoPPA)

      parStringConexao = UCase(parStringConexao)

      varDatabase = "DATABASE=" & Mid(varDatabasePPA, 1, VB6Methods.Len6(varDatabasePPA) - 1)

      varPosicao = InStr(parStringConexao, varDatabase)

      varPosicao = varPosicao + VB6Methods.Len6(varDatabase)

      ' Adds 2000 to the two characters that follow the match, so "24" there gives 2024.
      fugObterExercicioStringdeConexao = 2000 + Val(Mid(parStringConexao, varPosicao, 2))

   End Function

End Module
