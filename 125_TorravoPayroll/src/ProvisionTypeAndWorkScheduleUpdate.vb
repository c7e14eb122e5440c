' Remaps two code columns in the company database during the company step: CARGO.CdTpProvimento
' and ESCALA.CdTpRegJor. Each goes through a fixed CASE table, and the two updates do not depend
' on each other.
Imports VBLibrary.VB6Methods

Public Class ProvisionTypeAndWorkScheduleUpdate
    Inherits clsVersaoBase

    Public Sub New()
    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call AtualizarTipoProvimentoCargo()
        Call AtualizarCdTpRegJorEscala()
    End Sub

    Private Sub AtualizarTipoProvimentoCargo()
        Dim SQL As String

        ' There is no WHERE clause, so every CARGO row is rewritten. Any code outside the four
        ' listed becomes 0. For example, 85002 becomes 85200, but a second run would turn that
        ' 85200 into 0.
        SQL = "UPDATE CARGO SET CdTpProvimento = CASE " &
              "WHEN CdTpProvimento = 85001 THEN 85100" & vbCrLf &
              "WHEN CdTpProvimento = 85002 THEN 85200" & vbCrLf &
              "WHEN CdTpProvimento = 85006 THEN 85600" & vbCrLf &
              "WHEN CdTpProvimento = 85099 THEN 85990" & vbCrLf &
              "ELSE 0" & vbCrLf &
              "END"

        Call modRotinasComExcessao.funExecutaSQLEx(SQL, 512, modComum.glbDatabaseEmpresaODBC)
    End Sub

    Private Sub AtualizarCdTpRegJorEscala()
        Dim SQL As String

        ' This follows the same pattern for every ESCALA row, with the same ELSE 0. The mapping is
        ' not in numeric order: 88003 maps to 88900 and 88004 maps to 88300.
        SQL = "UPDATE ESCALA SET CdTpRegJor = CASE " &
        "WHEN CdTpRegJor = 88001 THEN 88400" & vbCrLf &
        "WHEN CdTpRegJor = 88002 THEN 88200" & vbCrLf &
        "WHEN CdTpRegJor = 88004 THEN 88300" & vbCrLf &
        "WHEN CdTpRegJor = 88003 THEN 88900" & vbCrLf &
        "ELSE 0" & vbCrLf &
        "END"

        Call modRotinasComExcessao.funExecutaSQLEx(SQL, 512, modComum.glbDatabaseEmpresaODBC)
    End Sub
End Class
