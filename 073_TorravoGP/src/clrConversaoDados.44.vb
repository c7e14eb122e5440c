Imports System.Data.SqlClient
Imports SULibrary
Imports GP.Comum
Imports System.Data.OleDb
Imports GP.Comum.clrFuncoes

Partial Public Class clrConversaoDados
    Inherits SUControlador

#Region "Controles"
#End Region
End Class
