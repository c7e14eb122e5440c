Imports SUControls
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports GP.Versionamento
Imports GP.DadosCadastrais

Partial Public Class clrManutencaoValeTransporte
    Inherits SULibrary.SUControlador

End Class
