' Inserts, updates, deletes and looks up rows of FENRETEC_REGISTRO_ESFINGE_CANCELA, which link a
' cancellation record to an ID_FENRETEC_ASSUNTO. Every method takes the database to run against
' and builds its SQL by concatenating the DTO values.
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class RegistroEsfingeCancelaDAO


    Public Function Adicionar(obj As RegistroEsfingeCancelaDTO, parDatabasePPA As DAODatabase) As RegistroEsfingeCancelaDTO

        If (supExecutaSQL(New AutoStringBuilder _
                  & "INSERT INTO FENRETEC_REGISTRO_ESFINGE_CANCELA " _
                  & " ( " _
                  & " ID_FENRETEC_ASSUNTO " _
                  & " ) " _
                  & " VALUES " _
                  & " ( " _
                  & obj.ID_FENRETEC_ASSUNTO _
                  & ") ", 0, parDatabasePPA) = False) Then
            Throw New DataException(glbMensagemErroODBC)
        End If
        obj.ID = CInt(supValorSQL("SELECT @@IDENTITY AS ID", 512, parDatabasePPA, "ID", -1))

        Return obj

    End Function

    ''' <summary>
    ''' Unlike Adicionar, a failure here is reported only through the returned False, not as an
    ''' exception.
    ''' </summary>
    Public Function Atualizar(obj As RegistroEsfingeCancelaDTO, parDatabasePPA As DAODatabase) As Boolean
        Return supExecutaSQL(New AutoStringBuilder _
                  & "UPDATE FENRETEC_REGISTRO_ESFINGE_CANCELA SET " _
                  & (" ID_FENRETEC_ASSUNTO = " & obj.ID_FENRETEC_ASSUNTO) _
                  & (" WHERE ID = " & obj.ID), 0, parDatabasePPA)
    End Function

    Public Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean
        Return supExecutaSQL(New AutoStringBuilder _
                  & ("DELETE FROM FENRETEC_REGISTRO_ESFINGE_CANCELA WHERE ID = " & id), 0, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Looks up by ID_FENRETEC_ASSUNTO rather than by ID. It returns Nothing when no row matches,
    ''' and the first row when several match.
    ''' </summary>
    Public Function ConsultaRegistroEsfingeCancelamento(obj As RegistroEsfingeCancelaDTO, parDataBaseIA As DAODatabase) As RegistroEsfingeCancelaDTO
        Return supEnumeraSQL(Of RegistroEsfingeCancelaDTO)(String.Format(" SELECT * FROM FENRETEC_REGISTRO_ESFINGE_CANCELA WHERE ID_FENRETEC_ASSUNTO = {0}", obj.ID_FENRETEC_ASSUNTO), 512, parDataBaseIA).FirstOrDefault
    End Function

End Class
