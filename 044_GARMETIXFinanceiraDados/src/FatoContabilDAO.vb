' Looks up the name of an accounting fact in the PPAFatoContabil table by its numeric code.
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Public Class FatoContabilDAO
    Implements IFatoContabilDAO

    ''' <summary>
    ''' <para>
    ''' Destruir o objeto da classe.
    ''' </para>
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        System.GC.SuppressFinalize(Me)
    End Sub


    Public Function ObterNome(parcdFatoContabil As Short, parDataBasePPA As DAODatabase) As String Implements IFatoContabilDAO.ObterNome
        Dim sql As String

        ' The Short code is joined into the WHERE text, and supValorSQL reads the nmFatoContabil
        ' column, which CStr converts to the returned string.
        sql = "SELECT nmFatoContabil FROM PPAFatoContabil WHERE cdFatoContabil = " & parcdFatoContabil
        Return CStr(supValorSQL(sql, 512, parDataBasePPA, "nmFatoContabil", ""))
    End Function
End Class
