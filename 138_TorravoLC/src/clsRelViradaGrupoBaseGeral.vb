''' <summary>
''' Non-generic base that lets callers list report groups by id and description, and build each
''' report and its data without knowing the filter type.
''' </summary>
Public MustInherit Class clsRelViradaGrupoBaseGeral
    Public MustOverride ReadOnly Property ID_RELATORIO As Short
    Public MustOverride ReadOnly Property DS_RELATORIO As String

    Public MustOverride Function ObterRelatorio() As clsRelatorioStimulsoftLC
    Public MustOverride Sub MontarContainer(relatorio As clsRelatorioStimulsoftLC)

    Protected Sub New()

    End Sub
End Class
