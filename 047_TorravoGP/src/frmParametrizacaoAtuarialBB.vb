' Designer-generated partial part of a form derived from frmBase, holding only per-instance state:
' Short fields, two DAO recordsets, a string array, five typQualquer arrays and the designer's
' component container.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmParametrizacaoAtuarialBB
	Inherits frmBase
	'-------------------------------------------------------------------------------------------------------
	Private locResponsExiste As Short
	Private locPessoaIndicada As Short
	Private locLogradouroAnt As Short
	'-------------------------------------------------------------------------------------------------------
	Private locCdProcesso As Short
	Private SnpInstalacao As VBLibrary.DAORecordset
	Private snpEmpresa As VBLibrary.DAORecordset
	''' <summary>
	''' Declared without bounds, so these arrays are Nothing until ReDim'd, and UBound on them
	''' before then throws.
	''' </summary>
	Private locTabItens() As String
	Private LocTabelaAtivo() As typQualquer
	Private LocTabelaInativo() As typQualquer
	Private LocTabelaPensionista() As typQualquer
	Private LocTabelaPRO() As typQualquer
	Private LocTabelaNOR() As typQualquer
	Private x As Short
	Dim locUF As VBLibrary.VB6FixedString

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
