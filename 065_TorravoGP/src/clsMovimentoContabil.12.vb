' Creates a per-user scratch copy of the ficha work table for retention data, and closes an
' exercise month by setting its ICTipo rows to situation 'F'.
Imports System.Transactions
Imports GP.Negocio
Imports GP.Negocio.clsRegraBeneficios
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.CodeSOFT.VB6
Imports VBLibrary.StringManipulation
Imports VBLNG = VBLibrary.LanguageCodeSoft
Imports General
Imports SUFileManipulation
Imports VBLMath = VBLibrary.MathUtils
Imports GP.Dominio.clsEntidades
Imports GP.CalculoLibrary
Imports GP.Dominio
Imports System.Data.SqlClient
Imports GP.FW
Imports System.Runtime.CompilerServices
Imports GARMETIX.eSocial.ClientHtml.Core.NET

Partial Public Class clsMovimentoContabil

    Private Sub CriaTabelaWorkRetencao()

        ' The six-digit formatted timer value plus the user code and number keeps table names
        ' distinct between users.
        locNomeTabelaRetencaoWork = "ICFichaRetencaoW" & Format6(Timer6(), "000000", 0, 0) & glbCdUsuario & glbNrUsuario

        ' SELECT INTO creates the table with the source's columns and copies at most one row, one
        ' whose cdMatricula is -1.
        glbSQL = "Select Top 1 * into " & locNomeTabelaRetencaoWork & " from " & locTabelaWorkFicha & _
                 " WITH(NOLOCK) where cdMatricula = -1"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
        End If

    End Sub

    Public Sub FechaMesExercicio(PMes, pAno)

        glbSQL = "Update ICTipo Set inSituacao = 'F'"
        ' Val gives 0 for non-numeric text, so the filter would then match exercise 0 rather than
        ' raise an error.
        glbSQL = glbSQL & " where nrAnoExercicio =" & Val(CStr(pAno))
        glbSQL = glbSQL & " and nrMesExercicio =" & Val(CStr(PMes))

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
        End If
    End Sub

End Class
