' Adds two nullable columns to the company database's ENTIDADEEXTERNA table: dtNascimento as
' DATETIME and cdCategoriaTrabalhador_eSocial as INT. Each column is added only when
' AuditaBaseDados returns 0 for it, so the two steps do not depend on each other and a rerun skips
' a column the audit already reports.
Option Explicit On

Public Class EntidadeExternaFieldsUpdate
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call CriarCampoDtNascimentoTabelaEntidadeExterna()
        Call CriarCampocdCategoriaTrabalhadorESocialTabelaEntidadeExterna()
    End Sub

    Public Sub CriarCampoDtNascimentoTabelaEntidadeExterna()
        ' The column is nullable, so existing rows need no value when it is added.
        If AuditaBaseDados("GP", "ENTIDADEEXTERNA", "dtNascimento", "", 0) = 0 Then
            Call funExecutaSQLEx("ALTER TABLE dbo.ENTIDADEEXTERNA " & vbNewLine &
                                 "ADD dtNascimento DATETIME NULL " & vbNewLine, 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Public Sub CriarCampocdCategoriaTrabalhadorESocialTabelaEntidadeExterna()
        If AuditaBaseDados("GP", "ENTIDADEEXTERNA", "cdCategoriaTrabalhador_eSocial", "", 0) = 0 Then
            Call funExecutaSQLEx("ALTER TABLE dbo.ENTIDADEEXTERNA " & vbNewLine &
                                 "ADD cdCategoriaTrabalhador_eSocial INT NULL " & vbNewLine, 512, glbDatabaseEmpresaODBC)
        End If
    End Sub
End Class
