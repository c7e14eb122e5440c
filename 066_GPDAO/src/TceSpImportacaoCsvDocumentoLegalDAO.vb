' Adds nothing to BaseDAO; its constructor only passes the connection to the base class.
Imports GP.Dominio

Public Class TceSpImportacaoCsvDocumentoLegalDAO : Inherits BaseDAO


    Public Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub


End Class
