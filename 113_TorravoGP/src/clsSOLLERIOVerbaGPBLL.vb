Imports SULibrary

''' <summary>
''' The GP items of the SOLLERIO (Sagres) export by category, over clsSOLLERIOVerbaGPDAL: the
''' screen reads each category's items and saves all categories at once.
''' </summary>
Friend Class clsSOLLERIOVerbaGPBLL

    Private ReadOnly glfVerbaGPDAL As New clsSOLLERIOVerbaGPDAL

    ''' <summary>The row Exclui deletes; 0 means every row.</summary>
    Public Property ID As Short

    Public Function ObtemVerbaPorTipo(ByVal parTipo As TipoVerbaSOLLERIO) As clsContainer
        Return glfVerbaGPDAL.ObtemVerbaPorTipo(parTipo)
    End Function

    ''' <summary>
    ''' Replaces the rows of ID (0: all of them) by the container's rows (cdVerbaGP, inOperacao,
    ''' inValor, tipo); False as soon as a delete or an insert fails.
    ''' </summary>
    Public Function Grava(ByVal parDados As clsContainer) As Boolean
        If Not Exclui() Then Return False
        parDados.MoveFirst()
        Do Until parDados.EOF
            glfVerbaGPDAL.CdVerbaGP = parDados.FieldByName("cdVerbaGP").AsInteger
            glfVerbaGPDAL.InOperacao = parDados.FieldByName("inOperacao").AsString
            glfVerbaGPDAL.InValor = parDados.FieldByName("inValor").AsString
            glfVerbaGPDAL.Tipo = parDados.FieldByName("tipo").AsInteger
            If Not glfVerbaGPDAL.Grava() Then Return False
            parDados.MoveNext()
        Loop
        Return True
    End Function

    Public Function Exclui() As Boolean
        glfVerbaGPDAL.ID = ID
        Return glfVerbaGPDAL.Exclui()
    End Function

End Class
