' Generic base for yearly report groups, tied to one filter type whose instance it creates on
' construction. ObterRelatorio opens the report file, sets the header and the common variables
' from the filters, then lets the subclass add its own. MontarContainer runs the subclass SQL and
' attaches the rows as the report's data source.
Imports [AS].Comum
Imports SULibrary
Public MustInherit Class clsRelViradaGrupoBase(Of T As clsRelViradaFiltrosBase)
    Inherits clsRelViradaGrupoBaseGeral

    Protected MustOverride ReadOnly Property ARQUIVO As String
    Protected MustOverride ReadOnly Property CABECALHO As String
    Protected MustOverride ReadOnly Property NOME_CONTAINER As String

    Protected MustOverride Sub MontaRelatorio(relatorio As clsRelatorioStimulsoftLC)
    Protected MustOverride Function MontaSQL() As String


    Public Function ExternaSql() As String
        Return MontaSQL()
    End Function

    Public ReadOnly Property Filtros As T

    Public Sub New()
        ' Activator needs T to have a public parameterless constructor; the concrete filter
        ' classes get one implicitly.
        Filtros = Activator.CreateInstance(Of T)
    End Sub

    Public Overrides Function ObterRelatorio() As clsRelatorioStimulsoftLC
        Dim relatorio = New clsRelatorioStimulsoftLC(ARQUIVO)
        relatorio.MontaCabecalho(CABECALHO)

        relatorio.ConfiguraVariavel("anoExercicio", glbExercicio)
        relatorio.ConfiguraVariavel("Orgao", If(Filtros.CdOrgaoReduzido Is Nothing, "Todos", Filtros.CdOrgaoReduzido & " - " & ProcuraNmOrgao(Filtros.CdOrgaoReduzido, glbExercicio)))
        ' The unit code is padded to four digits, so 12 shows as "0012 - " followed by its
        ' description.
        relatorio.ConfiguraVariavel("UG", If(Filtros.CdUG Is Nothing, "Todas", Filtros.CdUG.Value.ToString("0000") & " - " & funProcuraDescricaoUG(Filtros.CdUG.Value, 0)))
        MontaRelatorio(relatorio)
        Return relatorio
    End Function

    Public Overrides Sub MontarContainer(relatorio As clsRelatorioStimulsoftLC)
        Dim container As New clsContainer
        clsSQL.ContainerLoadFromSQL(container, MontaSQL(), Nothing, False)
        container.Name = NOME_CONTAINER
        ' The key is prefixed with "XML_", so a container named "Itens" is registered as
        ' "XML_Itens".
        relatorio.AdicionaContainer("XML_" & NOME_CONTAINER, container)
    End Sub
End Class
