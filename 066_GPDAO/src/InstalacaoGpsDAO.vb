' Reads the cdVerba column of InstalacaoGPS into an InstalacaoGpsModel through the inherited
' generic Obter.
Imports GP.Dominio

Public Class InstalacaoGpsDAO
  Inherits BaseDAO

  Public Sub New(conexaoBanco As VBLibrary.DAODatabase)
    MyBase.New(conexaoBanco)
  End Sub

  Public Function ObterVerbaLicencaMaternidade() As InstalacaoGpsModel
    Return MyBase.Obter(Of InstalacaoGpsModel)("InstalacaoGPS", New String() {"cdVerba"})
  End Function
End Class
